' Geometry helpers for 2D board drawing: point, arc and line holders, plus functions that
' intersect lines and arcs, test whether a point lies on them, and measure distances, angles and
' arc lengths. Line and line2 keep a start, an end, a cached vector2 and a length, so
' update_vector must run before anything that reads Vector or length, such as
' line_intersection_with_arc, move or set_x2y2. The intersection functions rely on project_vector,
' get_distance, the angle functions, is_point_on_arc and is_point_on_line. They return Nothing, or
' status 0, when nothing qualifies. The tolerances in do_line_endpoints_meet and is_point_on_line
' follow PcbDocument.CurrentUnit.
Imports MGCPCB

Public Module mod_vector_operations

    '######################################
    Public Class Point3D
        'holds point coordinates in 3D
        '######################################


        Public Property X As Double

        Public Property Y As Double
        Public Property Z As Double

    End Class

    '######################################
    Public Class Point2D

        '######################################

        Public Property X As Double
        Public Property Y As Double

        Public Sub New(ByVal x As Double, ByVal y As Double)
            Me.X = x
            Me.Y = y
        End Sub

    End Class
    '##################################################
    Public Class Arc
        'holds drawing coordinates of an arc
        '##################################################

        Public Property CenterX As Double
        Public Property CenterY As Double
        ''' <summary>
        ''' The sign of Radius carries direction: is_point_on_arc and get_arc_length read a positive
        ''' value as counterclockwise and a negative one as clockwise, and code that needs the size
        ''' takes Math.Abs.
        ''' </summary>
        Public Property Radius As Double
        Public Property StartX As Double
        Public Property StartY As Double
        Public Property EndX As Double
        Public Property EndY As Double

    End Class
    ''' <summary>
    ''' X and Y are the components. AngleDegrees and AngleRadians are filled only by set_angle, so
    ''' they go stale once X or Y changes, and Line.update_vector does not call set_angle.
    ''' </summary>
    Public Class vector2

        Public Property X As Double
        Public Property Y As Double
        Public Property AngleDegrees As Double
        Public Property AngleRadians As Double

        Public Sub set_angle()
            ' Angles are measured from the origin, so degrees fall in 0 to 360 and radians in -π
            ' to π; for (0,-1) that is 270 degrees and -π/2 radians.
            AngleDegrees = get_angle_in_degrees(0, 0, X, Y)
            AngleRadians = get_angle_in_radians(0, 0, X, Y)
        End Sub


    End Class

    '################################
    Public Class line_intersection
        '################################

        Public Property Point As Point2D
        Public Property status As Integer
        '0: no intersection
        '1: intersection in segment
        '2: infinite line intersection


    End Class
    '#########################################
    Public Class Line

        ''' <summary>
        ''' Vector and length are refreshed only by update_vector. Setting the coordinates does not
        ''' update them, and the rotate and scale methods here change Vector without moving the end
        ''' point; call set_x2y2 afterwards.
        ''' </summary>
        Private x1_ As Double
        Public Property StartX() As Double
            Get
                Return x1_
            End Get
            Set(ByVal Value As Double)
                Me.x1_ = Value
            End Set
        End Property

        Private y1_ As Double
        Public Property StartY() As Double
            Get
                Return y1_
            End Get
            Set(ByVal Value As Double)
                Me.y1_ = Value
            End Set
        End Property

        Private x2_ As Double
        Public Property EndX() As Double
            Get
                Return x2_
            End Get
            Set(ByVal Value As Double)
                Me.x2_ = Value
            End Set
        End Property

        Private y2_ As Double
        Public Property EndY() As Double
            Get
                Return y2_
            End Get
            Set(ByVal Value As Double)
                Me.y2_ = Value
            End Set
        End Property

        ''' <summary>
        ''' Holds a reference, so assigning another line's Vector shares one vector2 object, and
        ''' later edits through either line show in both.
        ''' </summary>
        Private vector_ As vector2
        Public Property Vector() As vector2
            Get
                Return vector_
            End Get
            Set(ByVal Value As vector2)
                Me.vector_ = Value
            End Set
        End Property

        Private len_ As Double
        Public Property length() As Double
            Get
                Return len_
            End Get
            Set(ByVal Value As Double)
                Me.len_ = Value
            End Set
        End Property

        ''' <summary>
        ''' Example: start (1,1) and end (4,5) give vector (3,4) and length 5.
        ''' </summary>
        Public Sub update_vector()
            Dim v As New vector2
            v.X = EndX - StartX
            v.Y = EndY - StartY
            vector_ = v
            len_ = Math.Sqrt(Math.Pow(v.X, 2) + Math.Pow(v.Y, 2))
        End Sub

        ''' <summary>
        ''' Inverse of update_vector: the end is rebuilt as start plus vector, so Vector must
        ''' already be set.
        ''' </summary>
        Public Sub set_x2y2()
            x2_ = x1_ + vector_.X
            y2_ = y1_ + vector_.Y
        End Sub

        ''' <summary>
        ''' Multiplies in place, so a negative s also reverses the direction.
        ''' </summary>
        Public Sub scale_vector(ByVal s As Double)
            vector_.X *= s
            vector_.Y *= s
        End Sub

        ''' <summary>
        ''' Quarter turn counterclockwise in standard axes: (x, y) becomes (-y, x), so (1, 0)
        ''' becomes (0, 1).
        ''' </summary>
        Public Sub rotate_vector_90()
            Dim temp As Double
            temp = vector_.X
            vector_.X = -vector_.Y
            vector_.Y = temp
        End Sub

        Public Sub rotate_vector_180()
            vector_.X = -vector_.X
            vector_.Y = -vector_.Y
        End Sub

        ''' <summary>
        ''' (x, y) becomes (y, -x), so (1, 0) becomes (0, -1), a quarter turn clockwise.
        ''' </summary>
        Public Sub rotate_vector_270()
            Dim temp As Double
            temp = vector_.X
            vector_.X = vector_.Y
            vector_.Y = -temp
        End Sub

        ''' <summary>
        ''' Keeps the vector and shifts both ends, so update_vector must have run before this.
        ''' </summary>
        Public Sub move(ByVal x, ByVal y)
            x1_ = x
            y1_ = y
            set_x2y2()
        End Sub

        ''' <summary>
        ''' Vector stays Nothing and length stays 0 until update_vector is called.
        ''' </summary>
        Public Sub New(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
            x1_ = x1
            y1_ = y1
            x2_ = x2
            y2_ = y2
        End Sub

        ''' <summary>
        ''' Writes only to the debug output, after a blank line; Vector and length are not printed.
        ''' </summary>
        Public Sub print_coordinates()
            Debug.Print(vbCrLf)
            Debug.Print("x1: " & StartX & vbTab & "y1: " & StartY)
            Debug.Print("x2: " & EndX & vbTab & "y2: " & EndY)
        End Sub

        ''' <summary>
        ''' Turns the end point about the fixed start and then refreshes Vector and length, so
        ''' unlike the rotate_vector_N methods it moves the end point itself.
        ''' </summary>
        Public Sub rotate_vector(ByVal a As Double)
            'a is in degrees
            Dim dx, dy As Double
            dx = EndX - StartX
            dy = EndY - StartY
            Dim new_coordinates() As Double
            ' The returned pair is taken as the new offset of the end from the start, with x at
            ' index 0 and y at index 1.
            new_coordinates = get_rotated_coordinate(dx, dy, a)
            dx = new_coordinates(0) + StartX
            dy = new_coordinates(1) + StartY
            EndX = dx
            EndY = dy
            update_vector()
        End Sub
    End Class
    '#########################################
    Public Class line2

        ''' <summary>
        ''' Same layout as Line, except that rotate_vector_90, 180 and 270 call set_x2y2 themselves,
        ''' so the end point follows the turned vector; Vector and length are still refreshed only
        ''' by update_vector.
        ''' </summary>
        Private x1_ As Double
        Public Property StartX() As Double
            Get
                Return x1_
            End Get
            Set(ByVal Value As Double)
                Me.x1_ = Value
            End Set
        End Property

        Private y1_ As Double
        Public Property StartY() As Double
            Get
                Return y1_
            End Get
            Set(ByVal Value As Double)
                Me.y1_ = Value
            End Set
        End Property

        Private x2_ As Double
        Public Property EndX() As Double
            Get
                Return x2_
            End Get
            Set(ByVal Value As Double)
                Me.x2_ = Value
            End Set
        End Property

        Private y2_ As Double
        Public Property EndY() As Double
            Get
                Return y2_
            End Get
            Set(ByVal Value As Double)
                Me.y2_ = Value
            End Set
        End Property

        Private vector_ As vector2
        Public Property Vector() As vector2
            Get
                Return vector_
            End Get
            Set(ByVal Value As vector2)
                Me.vector_ = Value
            End Set
        End Property

        Private len_ As Double
        Public Property length() As Double
            Get
                Return len_
            End Get
            Set(ByVal Value As Double)
                Me.len_ = Value
            End Set
        End Property

        Public Sub update_vector()
            Dim v As New vector2
            v.X = EndX - StartX
            v.Y = EndY - StartY
            vector_ = v
            len_ = Math.Sqrt(Math.Pow(v.X, 2) + Math.Pow(v.Y, 2))
        End Sub

        Public Sub set_x2y2()
            x2_ = x1_ + vector_.X
            y2_ = y1_ + vector_.Y
        End Sub

        Public Sub scale_vector(ByVal s As Double)
            vector_.X *= s
            vector_.Y *= s
        End Sub

        Public Sub rotate_vector_90()
            Dim temp As Double
            temp = vector_.X
            vector_.X = -vector_.Y
            vector_.Y = temp
            set_x2y2()
        End Sub

        Public Sub rotate_vector_180()
            vector_.X = -vector_.X
            vector_.Y = -vector_.Y
            set_x2y2()
        End Sub

        Public Sub rotate_vector_270()
            Dim temp As Double
            temp = vector_.X
            vector_.X = vector_.Y
            vector_.Y = -temp
            set_x2y2()
        End Sub

        Public Sub move(ByVal x, ByVal y)
            x1_ = x
            y1_ = y
            set_x2y2()
        End Sub

        Public Sub New(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
            x1_ = x1
            y1_ = y1
            x2_ = x2
            y2_ = y2
        End Sub

        Public Sub print_coordinates()
            Debug.Print(vbCrLf)
            Debug.Print("x1: " & StartX & vbTab & "y1: " & StartY)
            Debug.Print("x2: " & EndX & vbTab & "y2: " & EndY)
        End Sub

        Public Sub rotate_vector(ByVal a As Double)
            'a is in degrees
            Dim dx, dy As Double
            dx = EndX - StartX
            dy = EndY - StartY
            Dim new_coordinates() As Double
            new_coordinates = get_rotated_coordinate(dx, dy, a)
            dx = new_coordinates(0) + StartX
            dy = new_coordinates(1) + StartY
            EndX = dx
            EndY = dy
            update_vector()
        End Sub
    End Class

    '######################################################
    Function line_intersection_with_line(ByVal l1 As Line, ByVal l2 As Line) As line_intersection
        ' Classifies two segments: status 0 when they miss or meet only at an endpoint, 2 when
        ' they are collinear, and 1 with the crossing point otherwise. Each line becomes an
        ' implicit equation, and the other line's endpoints are substituted into it to see which
        ' side they fall on.
        Dim a, b, c, d As Double
        Dim e, f, g, h As Double
        Dim m, n, o, p As Double
        Dim u, v, w, x, y, z As Double
        Dim y1, y2, y3, y4 As Double
        Dim a1, b1, c1 As Double
        Dim small_number As Double
        Dim return_value As New line_intersection
        Dim pt As Point2D

        'check if lines are parallel or coincident
        pt = Nothing
        ' a and b are l1's x values and c and d its y values; e and f, m and n are the same for
        ' l2.
        a = l1.StartX
        c = l1.StartY
        b = l1.EndX
        d = l1.EndY

        e = l2.StartX
        m = l2.StartY
        f = l2.EndX
        n = l2.EndY

        '#############################
        'checks that are independent
        'from line direction
        '#############################
        u = d - c
        w = a - b
        y = (b * c) - (a * d)

        ' y1 and y2 place l2's endpoints against l1. If both are nonzero with one sign, l2 sits
        ' wholly on one side and there is no crossing. A zero means that endpoint lies on l1's
        ' line, which same_sign alone would treat as the same side, hence the <> 0 guards.
        y1 = (u * e) + (w * m) + y
        y2 = (u * f) + (w * n) + y
        If y1 <> 0 And y2 <> 0 And same_sign(y1, y2) Then
            return_value.status = 0
            Return return_value
        End If

        ' The same test with the roles swapped: g*x + h*y + z = 0 is l2's line, and y3 and y4
        ' place l1's endpoints.
        g = n - m
        h = e - f
        z = (f * m) - (e * n)
        y3 = (g * a) + (h * c) + z
        y4 = (g * b) + (h * d) + z
        If y3 <> 0 And y4 <> 0 And same_sign(y3, y4) Then
            return_value.status = 0
            Return return_value
        End If

        '######################################
        'determine intersection point
        '#######################################
        a1 = u * h - g * w
        'check for coincident lines
        If a1 = 0 Then
            ' This is reached only when a1, the determinant of the two line equations, is zero.
            ' Parallel lines that lie apart were already rejected above, because both endpoints
            ' then fall on one nonzero side. So this status means the lines are collinear, and
            ' Point stays Nothing.
            return_value.status = 2
            Return return_value
        End If

        If a1 < 0 Then
            small_number = -a1 / 2
        Else
            small_number = a1 / 2
        End If
        small_number = 0
        ' Cramer's rule gives x = b1 / a1 and y = c1 / a1. For l1 (0,0)-(2,2) and l2 (0,2)-(2,0):
        ' y1 = -4 and y2 = 4 pass; then u=2, w=-2, y=0, g=-2, h=-2 and z=4, so a1, b1 and c1 are
        ' all -8 and the point is (1,1).
        b1 = ((w * z) - (h * y)) 'x
        c1 = ((g * y) - (u * z)) 'y
        ' a and b are reused from here on to hold the x and y of the crossing.
        If b1 < 0 Then
            a = (b1 - small_number) / a1
        Else
            a = (b1 + small_number) / a1
        End If

        If c1 < 0 Then
            b = (c1 - small_number) / a1
        Else
            b = (c1 + small_number) / a1
        End If

        pt = New Point2D(x:=a, y:=b)

        ' A crossing on an endpoint of either segment, such as two segments touching end to end,
        ' is returned as status 0 but still carries the point.
        If is_pt_at_line_endpoint(l1, pt, small_number) Or _
            is_pt_at_line_endpoint(l2, pt, small_number) Then
            return_value.status = 0
            return_value.Point = pt
            Return return_value
        End If

        return_value.status = 1
        return_value.Point = pt
        Return return_value

    End Function
    '###################################################################
    Function do_line_endpoints_meet(ByVal l1 As Line, ByVal l2 As Line) As Boolean
        'tolerance
        '###################################################################
        Dim l1x1, l1y1, l1x2, l1y2, l2x1, l2y1, l2x2, l2y2 As Double
        ' Compares the four endpoint pairings after rounding every coordinate to a unit-dependent
        ' number of decimals, so tiny float differences don't block a match.
        Dim f As Boolean
        Dim digits As Integer 'for rounding
        '#####################
        'set rounding
        '#####################
        Select Case PcbDocument.CurrentUnit
            ' Mils and micrometres keep two decimals, and inches and millimetres five. Any other
            ' unit leaves digits at 0, which rounds to whole units. In mils, 100.004 and 100.001
            ' both become 100 and so match.
            Case EPcbUnit.epcbUnitMils
                digits = 2
            Case EPcbUnit.epcbUnitInch
                digits = 5
            Case EPcbUnit.epcbUnitMM
                digits = 5
            Case EPcbUnit.epcbUnitUM
                digits = 2
        End Select

        l1x1 = Math.Round(l1.StartX, digits)
        l1y1 = Math.Round(l1.StartY, digits)
        l1x2 = Math.Round(l1.EndX, digits)
        l1y2 = Math.Round(l1.EndY, digits)

        l2x1 = Math.Round(l2.StartX, digits)
        l2y1 = Math.Round(l2.StartY, digits)
        l2x2 = Math.Round(l2.EndX, digits)
        l2y2 = Math.Round(l2.EndY, digits)
        f = False
        ' Any one of the four start/end pairings being equal is enough, so the direction of either
        ' line doesn't matter.
        If l1x1 = l2x1 And l1y1 = l2y1 Then f = True
        If l1x1 = l2x2 And l1y1 = l2y2 Then f = True

        If l1x2 = l2x1 And l1y2 = l2y1 Then f = True
        If l1x2 = l2x2 And l1y2 = l2y2 Then f = True

        Return f
    End Function
    '###################################################
    Function is_pt_at_line_endpoint(ByVal l1 As Line, _
                                    ByVal pt As Point2D, _
                                    ByVal offset As Double) As Boolean
        'determines if a point is coincedent
        'with either endpoint of a line
        '###################################################
        Dim a As Boolean
        a = False

        'tolerance
        offset = Math.Abs(offset)

        ' A point counts when it is closer than offset to an endpoint, or matches one exactly.
        ' With an offset of zero only the exact checks can succeed, since a distance is never
        ' below zero.
        If get_distance(pt.X, pt.Y, l1.StartX, l1.StartY) < offset Then a = True
        If get_distance(pt.X, pt.Y, l1.EndX, l1.EndY) < offset Then a = True
        If pt.X = l1.StartX And pt.Y = l1.StartY Then a = True
        If pt.X = l1.EndX And pt.Y = l1.EndY Then a = True
        Return a
    End Function
    '#########################################################
    Function line_intersection_with_arc(ByVal arc As Arc, ByVal line As Line) As Point2D()
        '#########################################################
        Dim hb, ht, dvec As vector2
        ' line must have had update_vector called: Vector drives the projection and length scales the
        ' step.
        Dim proj_pt As Point2D
        Dim d, t, ratio As Double
        Dim results() As Point2D
        Dim p1, p2 As Point2D
        Dim p1_flag, p2_flag As Boolean

        ' This rounds the caller's Arc in place, because Arc is a class; d is the unsigned radius.
        arc.Radius = Math.Round(arc.Radius, 5)
        d = Math.Abs(arc.Radius)

        'set up dot product
        '###########################
        ht = line.Vector

        ' hb runs from the line's start to the arc center. Projecting it on the line vector and
        ' adding the start gives the foot of the perpendicular from the center.
        hb = New vector2
        hb.X = arc.CenterX - line.StartX
        hb.Y = arc.CenterY - line.StartY
        'project arc center on line
        '#############################
        proj_pt = project_vector(hb, ht)
        proj_pt.X += line.StartX
        proj_pt.Y += line.StartY

        'distance from circle center to
        'projected point
        '#############################################
        t = get_distance(arc.CenterX, arc.CenterY, proj_pt.X, proj_pt.Y)

        'if distance from circle center to projected point
        'is not less than arc radius then exit
        '##################################################
        If Not (t < Math.Abs(d)) Then Return Nothing

        'radians
        ratio = Math.Acos(t / d)
        ' With t the distance from the center to the line, d*sin(acos(t/d)) is the half chord, and
        ' dividing by length turns it into a fraction of the line vector. For line (0,0)-(10,0)
        ' and center (5,3) with radius 5: foot (5,0), t=3, half chord 4, ratio 0.4. A tangent,
        ' where t equals d, was already returned as Nothing.
        t = d * Math.Sin(ratio)
        ratio = t / line.length

        'determine intersection points
        '###################################
        p1 = New Point2D(0, 0)
        p2 = New Point2D(0, 0)
        ' p1 steps back from the foot toward the start and p2 forward toward the end, half a chord
        ' each, giving (1,0) and (9,0) in the example above.
        p1.X = proj_pt.X - (line.Vector.X * ratio)
        p1.Y = proj_pt.Y - (line.Vector.Y * ratio)
        p2.X = proj_pt.X + (line.Vector.X * ratio)
        p2.Y = proj_pt.Y + (line.Vector.Y * ratio)

        p1_flag = False
        p2_flag = False
        Dim f1, f2 As Double
        ' f1 and f2 are the endpoint distances from the center, rounded like the radius. A
        ' candidate is kept only when the endpoint on its side lies outside the circle and the
        ' point lies both within the arc's sweep and on the segment.
        f1 = Math.Round(get_distance(line.StartX, line.StartY, arc.CenterX, arc.CenterY), 5)
        f2 = Math.Round(get_distance(line.EndX, line.EndY, arc.CenterX, arc.CenterY), 5)
        '################################################
        'check if the line segment actually intersects
        'the arc. if the line is inside the circle,
        'then the line does not intersect it.
        '#################################################
        If f1 > d Then
            If is_point_on_arc(pt:=p1, arc:=arc) Then
                If is_point_on_line(pt:=p1, line:=line) Then
                    p1_flag = True
                End If
            End If
        End If

        If f2 > d Then
            If is_point_on_arc(pt:=p2, arc:=arc) Then
                If is_point_on_line(pt:=p2, line:=line) Then
                    p2_flag = True
                End If
            End If
        End If
        ' The result is two points in p1, p2 order, one point, or Nothing; a single point always
        ' sits at index 0, whichever side it came from.
        If p1_flag And p2_flag Then

            results = New Point2D(1) {}
            results(0) = p1
            results(1) = p2
            Return results

        ElseIf p1_flag = False And p2_flag = False Then
            Return Nothing
        End If

        results = New Point2D(0) {}
        If p1_flag Then
            results(0) = p1
        End If
        If p2_flag Then
            results(0) = p2
        End If

        Return results

    End Function
    '#########################################################
    Function arc_intersection_with_arc(ByVal arc1 As Arc, ByVal arc2 As Arc) As Point2D()
        'returns the intersection of two arcs
        Dim r1, r2, d, A, h, scale As Double
        Dim l1 As Line
        Dim p1, p2 As Point2D
        Dim results(1) As Point2D
        Dim p1_exists, p2_exists As Boolean

        r1 = Math.Abs(arc1.Radius)
        r2 = Math.Abs(arc2.Radius)

        ' d is the center distance. A is the distance from arc1's center to the chord midpoint
        ' along the center line, and h is half the chord, from r1² = A² + h². Centers (0,0) and
        ' (8,0) with both radii 5 give A = 4 and h = 3.
        d = get_distance(arc1.CenterX, arc1.CenterY, arc2.CenterX, arc2.CenterY)
        A = ((d ^ 2) - (r2 ^ 2) + (r1 ^ 2)) / (d * 2)
        ' Circles that don't meet make r1² - A² negative, so h and both candidate points come out
        ' NaN.
        h = Math.Sqrt(r1 ^ 2 - A ^ 2)
        l1 = New Line(arc1.CenterX, arc1.CenterY, arc2.CenterX, arc2.CenterY)
        l1.update_vector()
        scale = A / d
        Dim l2 As New Line(0, 0, 0, 0)
        ' l2 shares l1's vector2 object, so the scaling below also changes l1.Vector. l2 then
        ' starts at the chord midpoint, which is arc1's center plus A/d of the center-to-center
        ' vector.
        l2.Vector = l1.Vector
        l2.Vector.X *= scale
        l2.Vector.Y *= scale
        l2.StartX = l1.StartX + l2.Vector.X
        l2.StartY = l1.StartY + l2.Vector.Y
        l2.set_x2y2()


        ' Rotates the center-to-center vector a quarter turn and rescales it to length h.
        ' Stepping both ways from the chord midpoint gives the two points. For centers (0,0) and
        ' (8,0), this gives (4,3) and (4,-3).
        Dim temp As Double
        temp = arc2.CenterX - arc1.CenterX
        l2.Vector.X = -(arc2.CenterY - arc1.CenterY)
        l2.Vector.Y = temp
        scale = h / d
        l2.Vector.X *= scale
        l2.Vector.Y *= scale
        l2.set_x2y2()

        ' p1 lies to the left of the arc1-to-arc2 direction, and p2, taken after the vector is
        ' negated, lies to the right.
        p1 = New Point2D(l2.EndX, l2.EndY)
        l2.Vector.X = -l2.Vector.X
        l2.Vector.Y = -l2.Vector.Y
        l2.set_x2y2()
        p2 = New Point2D(l2.EndX, l2.EndY)

        Dim pt1_on_both, pt2_on_both As Boolean
        ' Each circle point is kept only if it also falls within the sweep of both arcs, as judged
        ' by is_point_on_arc.
        If is_point_on_arc(p1, arc1) And is_point_on_arc(p1, arc2) Then
            pt1_on_both = True
        End If
        If is_point_on_arc(p2, arc1) And is_point_on_arc(p2, arc2) Then
            pt2_on_both = True
        End If

        arc_intersection_with_arc = Nothing

        ' NaN points must be dropped here because is_point_on_arc returns True for any point when
        ' an arc's start equals its end.
        If p1.X.ToString = "NaN" Or p1.Y.ToString = "NaN" Then
            pt1_on_both = False
        End If
        If p2.X.ToString = "Nan" Or p2.Y.ToString = "NaN" Then
            pt2_on_both = False
        End If

        If pt1_on_both = False And pt2_on_both = False Then
            Return Nothing
        End If
        ' The result has the same shape as line_intersection_with_arc: two points, one at index 0,
        ' or Nothing.
        If pt1_on_both And pt2_on_both Then
            results = New Point2D(1) {}
            results(0) = p1
            results(1) = p2
        Else
            results = New Point2D(0) {}
            If pt1_on_both = True Then
                results(0) = p1
            End If
            If pt2_on_both = True Then
                results(0) = p2
            End If
        End If

        Return results

    End Function
    '#################################################################
    Function project_vector(ByVal vec As vector2, _
                            ByVal shadow As vector2) As Point2D
        ' Returns shadow scaled by (vec·shadow)/(shadow·shadow), the part of vec along shadow, as
        ' a Point2D; a zero-length shadow gives (0,0). For vec (5,3) and shadow (10,0) the factor
        ' is 50/100 = 0.5, giving (5,0).
        Dim s As Point2D
        Dim t, n As Double
        n = vector_dot_product(shadow, shadow)
        If n > 0 Then
            t = vector_dot_product(vec, shadow)
            ' n and t are reused: first n holds the factor, then t and n hold the projected x and
            ' y.
            n = t / n
            t = shadow.X * n
            n = shadow.Y * n

            s = New Point2D(x:=t, y:=n)
        Else
            s = New Point2D(x:=0, y:=0)
        End If
        Return s

    End Function
    '#######################################################
    Function vector_dot_product(ByVal vec1 As vector2, ByVal vec2 As vector2) As Double
        '#######################################################
        Dim f As Double
        f = vec1.X * vec2.X + vec1.Y * vec2.Y
        vector_dot_product = f
    End Function
    '##############################################
    Function is_point_on_arc(ByVal pt As Point2D, ByVal arc As Arc) As Boolean
        '##############################################
        Dim a1, a2, a3 As Double
        Dim f As Boolean
        ' An arc whose start equals its end is treated as a full circle, so any point passes. Only
        ' angles are tested, never the distance from the center, so callers must pass points
        ' already on the circle.
        If arc.StartX = arc.EndX And arc.StartY = arc.EndY Then Return True

        ' Angles come from Atan2 in -π to π. Rounding them to five places lets a point whose angle
        ' differs from an end angle by a tiny float error still compare equal at the boundary.
        a1 = get_angle_in_radians(arc.CenterX, arc.CenterY, arc.StartX, arc.StartY)
        a2 = get_angle_in_radians(arc.CenterX, arc.CenterY, arc.EndX, arc.EndY)
        a3 = get_angle_in_radians(arc.CenterX, arc.CenterY, pt.X, pt.Y)
        a1 = Math.Round(a1, 5)
        a2 = Math.Round(a2, 5)
        a3 = Math.Round(a3, 5)
        f = False
        ' The sign of Radius picks which branch compares a3 with a1 and a2. The end angles
        ' themselves count as on the arc, because the tests use <= and >=.
        If arc.Radius > 0 Then
            '##########################
            'counterclockwise
            '#########################
            If a2 > a1 Then
                If (a3 <= a1 Or a3 >= a2) Then f = True
            Else
                If (a3 <= a1 And a3 >= a2) Then f = True
            End If
        Else
            '##########################
            'clockwise
            '#########################
            If a2 < a1 Then
                If (a3 <= a2 Or a3 >= a1) Then f = True
            Else
                If (a3 <= a2 And a3 >= a1) Then f = True
            End If
        End If
        Return f
    End Function
    '###############################################
    Function is_point_on_line(ByVal pt As Point2D, ByVal line As Line) As Boolean
        '###############################################
        Dim a1, a2, a3, e As Double
        Dim d1, d2 As Double
        ' Two checks: the direction from the start to pt must match the line's direction within e,
        ' and pt must be no farther from the start than the end is.
        a1 = get_angle_in_radians(line.StartX, line.StartY, line.EndX, line.EndY)
        a2 = get_angle_in_radians(line.StartX, line.StartY, pt.X, pt.Y)
        a3 = Math.Abs(a1 - a2)
        e = 0.001
        Select Case PcbDocument.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                e = e
            Case EPcbUnit.epcbUnitInch
                e = e / 1000
            Case EPcbUnit.epcbUnitMM
                e *= 0.0254
            Case EPcbUnit.epcbUnitUM
                e *= 25.4
        End Select
        If a3 < e Then
            'segment check
            d1 = get_distance(line.StartX, line.StartY, line.EndX, line.EndY)
            d2 = get_distance(line.StartX, line.StartY, pt.X, pt.Y)
            ' Using <= lets the end point itself pass.
            If d2 <= d1 Then Return True
            Return False
        End If
        Return False
    End Function
    '####################################################
    Function get_arc_length(ByVal a1 As Double, ByVal a2 As Double, ByVal r As Double) As Double
        ' a1 and a2 are angles in degrees, and the sign of r picks the direction. The swept angle
        ' wraps through 360 when needed and is taken as a share of the circumference. For r = -10,
        ' a1 = 350 and a2 = 10, the angle is 20 and the length is 20/360 of about 62.83, about
        ' 3.49.
        Dim L, c, angle As Double

        If r < 0 Then
            '############
            'clockwise
            '#############
            If a1 > a2 Then
                angle = a2 + (360 - a1)
            Else
                angle = a2 - a1
            End If

        Else
            'counter clockwise
            If a1 = 0 Then a1 = 360
            ' For r >= 0 the sweep is a1 minus a2, and an a1 of 0 is read as 360. So a1 = 0 and a2
            ' = 270 give 90. An r of 0 also lands here and yields length 0.
            If a2 > a1 Then
                angle = a1 + (360 - a2)
            Else
                angle = a1 - a2
            End If
        End If

        c = Math.Abs(r) * 2 * Math.PI
        L = (angle / 360) * c

        Return L

    End Function
    '###############################################
    Function get_distance(ByVal x1 As Double, _
                          ByVal y1 As Double, _
                          ByVal x2 As Double, _
                          ByVal y2 As Double) As Double
        '###############################################
        Dim dx, dy, d1 As Double
        dx = Math.Abs(x2 - x1)
        dy = Math.Abs(y2 - y1)
        ' Plain Euclidean distance: (0,0) to (3,4) gives 5.
        d1 = Math.Pow((Math.Pow(dx, 2) + Math.Pow(dy, 2)), 0.5)
        Return d1
    End Function
    '##############################################
    Function same_sign(ByVal a As Double, ByVal b As Double) As Boolean
        '##############################################
        Dim f As Boolean
        f = False
        ' Zero matches any sign because the product is then 0; line_intersection_with_line adds
        ' its own <> 0 checks for that reason.
        If a * b >= 0 Then
            f = True
        End If
        Return f
    End Function
    '################################################
    Function get_angle_in_degrees(ByVal x1 As Double, _
                        ByVal y1 As Double, _
                        ByVal x2 As Double, _
                        ByVal y2 As Double) As Double
        '################################################
        Dim dx, dy, a As Double
        dx = x2 - x1
        dy = y2 - y1
        a = Math.Atan2(dy, dx)
        a *= 180 / Math.PI
        ' Maps Atan2's -180 to 180 into 0 to 360: (0,0) to (0,-1) gives -90, which is returned as
        ' 270. Coincident points give 0.
        If a < 0 Then a = 360 + a
        Return a
    End Function
    '#############################################################
    Function get_angle_in_radians(ByVal x1 As Double, _
                              ByVal y1 As Double, _
                              ByVal x2 As Double, _
                              ByVal y2 As Double) As Double
        '#############################################################
        Dim dx, dy, a As Double
        dx = x2 - x1
        dy = y2 - y1
        ' Unlike the degrees version, this keeps Atan2's -π to π range, which is what
        ' is_point_on_arc and is_point_on_line compare.
        a = Math.Atan2(dy, dx)
        Return a
    End Function
    '#################################################
    Function get_angle_in_radians_old(ByVal x1 As Double, _
                              ByVal y1 As Double, _
                              ByVal x2 As Double, _
                              ByVal y2 As Double) As Double
        ' Builds the angle in degrees from 0 to 360 by quadrant and converts it to radians at the
        ' end. Pure axis directions are set directly, and coincident points fall through every
        ' branch and give 0.
        Dim a, dx, dy As Double
        Dim quad As Integer
        dx = x2 - x1
        dy = y2 - y1
        If dx = 0 And dy > 0 Then
            a = 90
        ElseIf dx = 0 And dy < 0 Then
            a = 270
        ElseIf dx > 0 And dy = 0 Then
            a = 0
        ElseIf dx < 0 And dy = 0 Then
            a = 180
        Else
            quad = 0
            If dx > 0 And dy > 0 Then
                quad = 1
            ElseIf dx < 0 And dy > 0 Then
                quad = 2
            ElseIf dx < 0 And dy < 0 Then
                quad = 3
            ElseIf dx > 0 And dy < 0 Then
                quad = 4
            End If
            Select Case quad
                Case 1 'x>0 and y>0
                    ' Each quadrant takes Atan of a positive ratio and offsets it from an axis: dx
                    ' = -1 and dy = 1 fall in case 2 as 180 - 45 = 135.
                    a = Math.Atan(((y2 - y1) / (x2 - x1))) * (180 / Math.PI)

                Case 2 'x<0 and y>0
                    a = 180 - Math.Atan(((y2 - y1) / (x1 - x2))) * (180 / Math.PI)

                Case 3 'x<0 and y<0
                    a = 180 + Math.Atan(((y1 - y2) / (x1 - x2))) * (180 / Math.PI)

                Case 4 'x>0 and y<0
                    a = 360 - Math.Atan(((y1 - y2) / (x2 - x1))) * (180 / Math.PI)

            End Select
        End If
        a = Math.PI * a / 180
        Return a
    End Function
    '##############################################
    Function get_angle_in_degrees_old(ByVal x1 As Double, _
                                ByVal y1 As Double, _
                                ByVal x2 As Double, _
                                ByVal y2 As Double) As Double
        ' The same quadrant method as get_angle_in_radians_old, but the result stays in degrees.
        Dim a, dx, dy As Double
        Dim quad As Integer
        dx = x2 - x1
        dy = y2 - y1
        If dx = 0 And dy > 0 Then
            a = 90
        ElseIf dx = 0 And dy < 0 Then
            a = 270
        ElseIf dx > 0 And dy = 0 Then
            a = 0
        ElseIf dx < 0 And dy = 0 Then
            a = 180
        Else
            quad = 0
            If dx > 0 And dy > 0 Then
                quad = 1
            ElseIf dx < 0 And dy > 0 Then
                quad = 2
            ElseIf dx < 0 And dy < 0 Then
                quad = 3
            ElseIf dx > 0 And dy < 0 Then
                quad = 4
            End If
            Select Case quad
                Case 1 'x>0 and y>0
                    a = Math.Atan(((y2 - y1) / (x2 - x1))) * (180 / Math.PI)

                Case 2 'x<0 and y>0
                    a = 180 - Math.Atan(((y2 - y1) / (x1 - x2))) * (180 / Math.PI)

                Case 3 'x<0 and y<0
                    a = 180 + Math.Atan(((y1 - y2) / (x1 - x2))) * (180 / Math.PI)

                Case 4 'x>0 and y<0
                    a = 360 - Math.Atan(((y1 - y2) / (x2 - x1))) * (180 / Math.PI)

            End Select
        End If

        Return a
    End Function
    '##############################################
    Function convert_degrees_to_radians(ByVal a As Double) As Double
        a *= Math.PI / 180
        Return a
    End Function
    '##############################################
    Function convert_radians_to_degrees(ByVal a As Double) As Double
        a *= 180 / Math.PI

        Return a
    End Function
    '################################################
    Function mirror_angle_about_y_axis(ByVal a As Double) As Double
        '################################################
        Dim v As New vector2
        ' Rebuilds the direction as a unit vector and negates x, so 30 degrees becomes 150; the
        ' result is in 0 to 360.
        a = convert_degrees_to_radians(a)
        v.X = Math.Cos(a)
        v.Y = Math.Sin(a)
        v.X = -v.X
        a = get_angle_in_degrees(0, 0, v.X, v.Y)
        Return a
    End Function
    '##############################################
    Function mirror_angle_about_x_axis(ByVal a As Double) As Double
        '###############################################
        Dim v As New vector2
        ' Negates y instead, so 30 degrees becomes 330.
        a = convert_degrees_to_radians(a)
        v.X = Math.Cos(a)
        v.Y = Math.Sin(a)
        v.Y = -v.Y
        a = get_angle_in_degrees(0, 0, v.X, v.Y)
        Return a
    End Function

End Module
