' Builds closed outlines for a trace that leaves a shape, either turning through an arc (with a
' rounded tip or with an extra straight run before the turn) or taking a squared, mitered corner,
' and holds the form event handlers that feed the settings those builders read. Each builder scans
' the input shape's bounding box, works out how far the trace starts past the shape (from
' set_angle or set_distance, by mode), and then fills a fixed-size array whose row 0 is x, row 1
' is y and row 2 is zero except at a few points where it carries a signed radius-like value. The
' handlers copy control states into form-level fields such as side_exit_dir, end_cap, add_bend and
' side_exit, then call apply_setting so the outline is rebuilt. The builders must run after those
' fields are set, because they read bend_radius, bend_angle, bend_direction, extension,
' base_extension, mode, set_angle and set_distance directly.
Partial Public Class Main_Form
    Inherits Form

    ''' <summary>
    ''' Declared WithEvents so the Handles clause on rb_side_exit_left_CheckedChanged can bind to
    ''' it; set_side_exit_dir reads its Checked state.
    ''' </summary>
    Private WithEvents rb_side_exit_left As RadioButton
    ''' <summary>
    ''' Declared WithEvents; evaluate_end_cap copies its Checked state into end_cap.
    ''' </summary>
    Private WithEvents chk_add_end_cap As CheckBox

    ''' <summary>
    ''' Returns a 14-point outline (indices 0 to 13, with point 13 repeating point 0 to close it).
    ''' Points 0 to 2 run along the top edge, 3 to 9 form the bend and the capped tip, and 10 to 12
    ''' return along the bottom edge. If the bend radius is not larger than r, it returns ptary
    ''' unchanged and sets proceed to False.
    ''' </summary>
    Public Function get_new_ptary_with_bend_with_end_cap(ByVal ptary As Object, ByVal r As Double, ByVal fptary As Object)
        Dim new_ptary(2, 13)
        Dim maxx = -1.0E+15
        Dim maxy = -1.0E+15
        Dim o1x = 1.0E+10
        Dim o1y = 1.0E+10
        ' Bounding box of the shape. For x values {0, 10} and y values {-1.5, 1.5} this gives o1x
        ' 0, maxx 10, o1y -1.5, maxy 1.5. If ptary has no columns, the sentinel values remain.
        For i = 0 To UBound(ptary, 2)
            If ptary(0, i) < o1x Then
                o1x = ptary(0, i)
            End If
            If ptary(0, i) > maxx Then
                maxx = ptary(0, i)
            End If
            If ptary(1, i) < o1y Then
                o1y = ptary(1, i)
            End If
            If ptary(1, i) > maxy Then
                maxy = ptary(1, i)
            End If
        Next
        ' The second array can only push maxx further right, because only its x values are
        ' compared against the maximum. include_sm_pad is set to True here but never cleared.
        If chk_use_sm_pad.Checked = True Then
            For i = 0 To UBound(fptary, 2)

                If fptary(0, i) > maxx Then
                    maxx = fptary(0, i)
                End If
            Next
            include_sm_pad = True
        End If
        Debug.Print("width is " & (maxx - o1x))

        ' r is half the trace width, so this keeps the inner edge of the bend, at bend_radius - r
        ' from the centre, at a positive distance.
        If bend_radius <= r Then
            MsgBox("The bend radius must be greater than half of the trace width. ")
            proceed = False
            Return ptary
        End If

        ' The shared extension field is scaled by the trace width 2r and written back. For
        ' example, extension 1.5 with r 2 gives 6, and every point below uses that scaled value.
        extension = r * 2 * extension
        Dim w = maxx - o1x
        Debug.Print("w is " & w)
        Dim total_height = maxy - o1y
        Dim bar_center_x = (maxx - o1x) / 2
        Dim bar_center_y = (maxy - o1y) / 2
        ' Half the gap between the trace width and the shape height. With r 2 and height 3 this is
        ' 0.5, so in mode 0 with set_angle 45 (tan 1) set_distance_ is 0.5. A set_angle of 0 makes
        ' tan 0, and the Double division then gives infinity.
        Dim leftover_height = (2 * r - total_height) / 2
        Dim set_distance_ As Double
        ' If mode is neither 0 nor 1, set_distance_ keeps its default of 0.
        If mode = 0 Then
            Dim rads = convert_degrees_to_radians(set_angle)
            Dim tan = Math.Tan(rads)
            set_distance_ = leftover_height / tan
        ElseIf mode = 1 Then
            set_distance_ = set_distance
        End If
        ' A shape taller than the trace makes leftover_height negative, so the run-out distance is
        ' clamped to 0 and the trace starts right at maxx.
        If set_distance_ < 0 Then
            set_distance_ = 0
        End If
        ' x where the full-width trace begins. For maxx 10 and set_distance_ 0.5 this is 10.5.
        Dim ext_x = maxx + set_distance_
        ' When the shape is taller than the trace, the edges are clamped to ±r. Otherwise they
        ' follow the shape's own top (maxy) and bottom (o1y). Point 0 starts 10% of the half-width
        ' left of the origin: a bar_center_x of 5 gives -0.5.
        If total_height > 2 * r Then
            new_ptary(0, 0) = -(bar_center_x * 0.1)
            new_ptary(1, 0) = r
            new_ptary(2, 0) = 0
            new_ptary(0, 1) = maxx
            new_ptary(1, 1) = r
            new_ptary(2, 1) = 0

            new_ptary(0, 11) = maxx
            new_ptary(1, 11) = -r
            new_ptary(2, 11) = 0
            new_ptary(0, 12) = -(bar_center_x * 0.1)
            new_ptary(1, 12) = -r
            new_ptary(2, 12) = 0

            new_ptary(0, 13) = -(bar_center_x * 0.1)
            new_ptary(1, 13) = r
            new_ptary(2, 13) = 0
        Else
            new_ptary(0, 0) = -(bar_center_x * 0.1)
            new_ptary(1, 0) = maxy
            new_ptary(2, 0) = 0
            new_ptary(0, 1) = maxx
            new_ptary(1, 1) = maxy
            new_ptary(2, 1) = 0

            new_ptary(0, 11) = maxx
            new_ptary(1, 11) = o1y
            new_ptary(2, 11) = 0
            new_ptary(0, 12) = -(bar_center_x * 0.1)
            new_ptary(1, 12) = o1y
            new_ptary(2, 12) = 0

            new_ptary(0, 13) = -(bar_center_x * 0.1)
            new_ptary(1, 13) = maxy
            new_ptary(2, 13) = 0
        End If
        ' The edge from point 1 to point 2 rises from the shape's top to the trace edge over
        ' set_distance_. For a shape centred on y = 0, the rise r - maxy equals leftover_height,
        ' so in mode 0 this edge leans at set_angle.
        new_ptary(0, 2) = ext_x
        new_ptary(1, 2) = r
        new_ptary(2, 2) = 0

        ' For a right bend the centre is at (ext_x, -bend_radius). Each point is built relative to
        ' that centre, passed through get_rotated_coordinate with 360 - bend_angle, and then
        ' shifted back by (ext_x, -bend_radius). Before rotation, the local point (0, bend_radius
        ' + r) shifts back to (ext_x, r), which is point 2.
        If bend_direction = "r" Then
            ' Point 3 sits on the bend centre, and its row-2 value bend_radius + r is the outer
            ' edge's distance from it. Point 9 is the same centre with the inner distance negated.
            ' For bend_radius 5 and r 1 these are 6 and -4.
            new_ptary(0, 3) = ext_x
            new_ptary(1, 3) = -bend_radius
            new_ptary(2, 3) = bend_radius + r

            Dim x As Double = 0
            Dim y = bend_radius + r
            Dim rotated_coordinate = get_rotated_coordinate(x, y, 360 - bend_angle)
            x = rotated_coordinate(0)
            y = rotated_coordinate(1)
            x = x + ext_x
            y = y - bend_radius
            new_ptary(0, 4) = x
            new_ptary(1, 4) = y
            new_ptary(2, 4) = 0

            ' The outer edge is carried a further extension along the direction of the turned
            ' trace, giving the outer tip as point 5.
            x = extension
            y = bend_radius + r
            rotated_coordinate = get_rotated_coordinate(x, y, 360 - bend_angle)
            x = rotated_coordinate(0)
            y = rotated_coordinate(1)
            x = x + ext_x
            y = y - bend_radius
            new_ptary(0, 5) = x
            new_ptary(1, 5) = y
            new_ptary(2, 5) = 0

            Dim X_ As Double
            Dim y_ As Double
            ' Inner-edge tip: the same run of extension at distance bend_radius - r from the
            ' centre.
            X_ = extension
            y_ = bend_radius - r
            Dim rotated_coordinate_ = get_rotated_coordinate(X_, y_, 360 - bend_angle)
            X_ = rotated_coordinate_(0)
            y_ = rotated_coordinate_(1)
            X_ = X_ + ext_x
            y_ = y_ - bend_radius
            Dim X_a As Double
            Dim Y_a As Double
            ' x and y still hold point 5 here, so point 6 is the midpoint between the outer and
            ' inner tips. Its row-2 value is r, half the trace width. This is the capped end, and
            ' the order of the preceding assignments must be kept.
            X_a = (x + X_) / 2
            Y_a = (y + y_) / 2
            Dim R_a As Double
            R_a = r
            new_ptary(0, 6) = X_a
            new_ptary(1, 6) = Y_a
            new_ptary(2, 6) = R_a

            new_ptary(0, 7) = X_
            new_ptary(1, 7) = y_
            new_ptary(2, 7) = 0


            ' Inner edge at the start of the run, the counterpart of point 4 on the inner side.
            x = 0
            y = bend_radius - r
            rotated_coordinate = get_rotated_coordinate(x, y, 360 - bend_angle)
            x = rotated_coordinate(0)
            y = rotated_coordinate(1)
            x = x + ext_x
            y = y - bend_radius
            new_ptary(0, 8) = x
            new_ptary(1, 8) = y
            new_ptary(2, 8) = 0

            new_ptary(0, 9) = ext_x
            new_ptary(1, 9) = -bend_radius
            new_ptary(2, 9) = (bend_radius - r) * -1
        Else
            new_ptary(0, 3) = ext_x
            new_ptary(1, 3) = bend_radius
            new_ptary(2, 3) = (bend_radius - r) * -1

            Dim x As Double = 0
            Dim y = -bend_radius + r
            Dim rotated_coordinate = get_rotated_coordinate(x, y, bend_angle)
            x = rotated_coordinate(0)
            y = rotated_coordinate(1)
            x = x + ext_x
            y = y + bend_radius
            new_ptary(0, 4) = x
            new_ptary(1, 4) = y
            new_ptary(2, 4) = 0

            x = extension
            y = -bend_radius + r
            rotated_coordinate = get_rotated_coordinate(x, y, bend_angle)
            x = rotated_coordinate(0)
            y = rotated_coordinate(1)
            x = x + ext_x
            y = y + bend_radius
            new_ptary(0, 5) = x
            new_ptary(1, 5) = y
            new_ptary(2, 5) = 0

            Dim X_ As Double
            Dim y_ As Double
            X_ = extension
            y_ = -bend_radius - r
            Dim rotated_coordinate_ = get_rotated_coordinate(X_, y_, bend_angle)
            X_ = rotated_coordinate_(0)
            y_ = rotated_coordinate_(1)
            X_ = X_ + ext_x
            y_ = y_ + bend_radius
            Dim X_a As Double
            Dim Y_a As Double
            X_a = (x + X_) / 2
            Y_a = (y + y_) / 2
            Dim R_a As Double
            R_a = r
            new_ptary(0, 6) = X_a
            new_ptary(1, 6) = Y_a
            new_ptary(2, 6) = R_a

            new_ptary(0, 7) = X_
            new_ptary(1, 7) = y_
            new_ptary(2, 7) = 0


            x = 0
            y = -bend_radius - r
            rotated_coordinate = get_rotated_coordinate(x, y, bend_angle)
            x = rotated_coordinate(0)
            y = rotated_coordinate(1)
            x = x + ext_x
            y = y + bend_radius
            new_ptary(0, 8) = x
            new_ptary(1, 8) = y
            new_ptary(2, 8) = 0

            new_ptary(0, 9) = ext_x
            new_ptary(1, 9) = bend_radius
            new_ptary(2, 9) = bend_radius + r
        End If
        ' Bottom corner opposite point 2. The outline then returns through points 11 and 12 to the
        ' start.
        new_ptary(0, 10) = ext_x
        new_ptary(1, 10) = -r
        new_ptary(2, 10) = 0

        Debug.Print(vbCrLf & vbCrLf & "ptary: ")
        For i = 0 To UBound(new_ptary, 2)
            Debug.Print(i & ": " & new_ptary(0, i) & vbTab & new_ptary(1, i) & vbTab & new_ptary(2, i))
        Next
        Return new_ptary
    End Function

    ''' <summary>
    ''' Same outline as the end-cap version, except a straight run of base_extension is inserted
    ''' before the bend and the tip is flat: points 6 and 7 are plain corners with no midpoint. That
    ''' gives 15 points, and point 14 repeats point 0.
    ''' </summary>
    Public Function get_new_ptary_with_bend_with_base_extension(ByVal ptary As Object, ByVal r As Double, ByVal cursor_y As Double, ByVal fptary As Object)
        Dim new_ptary(2, 14)
        Dim maxx = -1.0E+15
        Dim maxy = -1.0E+15
        Dim o1x = 1.0E+10
        Dim o1y = 1.0E+10
        For i = 0 To UBound(ptary, 2)
            If ptary(0, i) < o1x Then
                o1x = ptary(0, i)
            End If
            If ptary(0, i) > maxx Then
                maxx = ptary(0, i)
            End If
            If ptary(1, i) < o1y Then
                o1y = ptary(1, i)
            End If
            If ptary(1, i) > maxy Then
                maxy = ptary(1, i)
            End If
        Next
        If chk_use_sm_pad.Checked = True Then
            For i = 0 To UBound(fptary, 2)

                If fptary(0, i) > maxx Then
                    maxx = fptary(0, i)
                End If
            Next
            include_sm_pad = True
        End If
        If bend_radius <= r / 2 Then
        End If
        Dim w = maxx - o1x
        Dim total_height = maxy - o1y
        Dim bar_center_x = (maxx - o1x) / 2
        Dim bar_center_y = (maxy - o1y) / 2
        Dim leftover_height = (2 * r - total_height) / 2
        Dim set_distance_ As Double
        If mode = 0 Then
            Dim rads = convert_degrees_to_radians(set_angle)
            Dim tan = Math.Tan(rads)
            set_distance_ = leftover_height / tan
        ElseIf mode = 1 Then
            set_distance_ = set_distance
        End If
        If set_distance_ < 0 Then
            set_distance_ = 0
        End If
        Dim ext_x = maxx + set_distance_
        If total_height > 2 * r Then
            new_ptary(0, 0) = -(bar_center_x * 0.1)
            new_ptary(1, 0) = r
            new_ptary(2, 0) = 0
            new_ptary(0, 1) = maxx
            new_ptary(1, 1) = r
            new_ptary(2, 1) = 0

            new_ptary(0, 12) = maxx
            new_ptary(1, 12) = -r
            new_ptary(2, 12) = 0
            new_ptary(0, 13) = -(bar_center_x * 0.1)
            new_ptary(1, 13) = -r
            new_ptary(2, 13) = 0

            new_ptary(0, 14) = -(bar_center_x * 0.1)
            new_ptary(1, 14) = r
            new_ptary(2, 14) = 0
        Else
            new_ptary(0, 0) = -(bar_center_x * 0.1)
            new_ptary(1, 0) = maxy
            new_ptary(2, 0) = 0
            new_ptary(0, 1) = maxx
            new_ptary(1, 1) = maxy
            new_ptary(2, 1) = 0

            new_ptary(0, 12) = maxx
            new_ptary(1, 12) = o1y
            new_ptary(2, 12) = 0
            new_ptary(0, 13) = -(bar_center_x * 0.1)
            new_ptary(1, 13) = o1y
            new_ptary(2, 13) = 0

            new_ptary(0, 14) = -(bar_center_x * 0.1)
            new_ptary(1, 14) = maxy
            new_ptary(2, 14) = 0
        End If
        new_ptary(0, 2) = ext_x
        new_ptary(1, 2) = r
        new_ptary(2, 2) = 0
        ' Shifting ext_x moves the bend origin right by base_extension, while point 2 keeps the
        ' unshifted x. For ext_x 10.5 and base_extension 3, the bend starts at 13.5.
        ext_x = ext_x + base_extension
        new_ptary(0, 3) = ext_x
        new_ptary(1, 3) = r
        new_ptary(2, 3) = 0

        If bend_direction = "r" Then
            new_ptary(0, 4) = ext_x
            new_ptary(1, 4) = -bend_radius
            new_ptary(2, 4) = bend_radius + r

            Dim x As Double = 0
            Dim y = bend_radius + r
            Dim rotated_coordinate = get_rotated_coordinate(x, y, 360 - bend_angle)
            x = rotated_coordinate(0)
            y = rotated_coordinate(1)
            x = x + ext_x
            y = y - bend_radius
            new_ptary(0, 5) = x
            new_ptary(1, 5) = y
            new_ptary(2, 5) = 0

            x = extension
            y = bend_radius + r
            rotated_coordinate = get_rotated_coordinate(x, y, 360 - bend_angle)
            x = rotated_coordinate(0)
            y = rotated_coordinate(1)
            x = x + ext_x
            y = y - bend_radius
            new_ptary(0, 6) = x
            new_ptary(1, 6) = y
            new_ptary(2, 6) = 0

            ' The inner tip follows the outer tip directly, so the end of the turned run is a
            ' straight edge.
            x = extension
            y = bend_radius - r
            rotated_coordinate = get_rotated_coordinate(x, y, 360 - bend_angle)
            x = rotated_coordinate(0)
            y = rotated_coordinate(1)
            x = x + ext_x
            y = y - bend_radius
            new_ptary(0, 7) = x
            new_ptary(1, 7) = y
            new_ptary(2, 7) = 0

            x = 0
            y = bend_radius - r
            rotated_coordinate = get_rotated_coordinate(x, y, 360 - bend_angle)
            x = rotated_coordinate(0)
            y = rotated_coordinate(1)
            x = x + ext_x
            y = y - bend_radius
            new_ptary(0, 8) = x
            new_ptary(1, 8) = y
            new_ptary(2, 8) = 0

            new_ptary(0, 9) = ext_x
            new_ptary(1, 9) = -bend_radius
            new_ptary(2, 9) = (bend_radius - r) * -1
        Else
            new_ptary(0, 4) = ext_x
            new_ptary(1, 4) = bend_radius
            new_ptary(2, 4) = (bend_radius - r) * -1

            Dim x As Double = 0
            Dim y = -bend_radius + r
            Dim rotated_coordinate = get_rotated_coordinate(x, y, bend_angle)
            x = rotated_coordinate(0)
            y = rotated_coordinate(1)
            x = x + ext_x
            y = y + bend_radius
            new_ptary(0, 5) = x
            new_ptary(1, 5) = y
            new_ptary(2, 5) = 0

            x = extension
            y = -bend_radius + r
            rotated_coordinate = get_rotated_coordinate(x, y, bend_angle)
            x = rotated_coordinate(0)
            y = rotated_coordinate(1)
            x = x + ext_x
            y = y + bend_radius
            new_ptary(0, 6) = x
            new_ptary(1, 6) = y
            new_ptary(2, 6) = 0

            x = extension
            y = -bend_radius - r
            rotated_coordinate = get_rotated_coordinate(x, y, bend_angle)
            x = rotated_coordinate(0)
            y = rotated_coordinate(1)
            x = x + ext_x
            y = y + bend_radius
            new_ptary(0, 7) = x
            new_ptary(1, 7) = y
            new_ptary(2, 7) = 0

            x = 0
            y = -bend_radius - r
            rotated_coordinate = get_rotated_coordinate(x, y, bend_angle)
            x = rotated_coordinate(0)
            y = rotated_coordinate(1)
            x = x + ext_x
            y = y + bend_radius
            new_ptary(0, 8) = x
            new_ptary(1, 8) = y
            new_ptary(2, 8) = 0

            new_ptary(0, 9) = ext_x
            new_ptary(1, 9) = bend_radius
            new_ptary(2, 9) = bend_radius + r
        End If
        new_ptary(0, 10) = ext_x
        new_ptary(1, 10) = -r
        new_ptary(2, 10) = 0
        ' ext_x is shifted back only after points 4 to 10 have used the moved origin, so that
        ' point 11 lines up under point 2 and closes the straight run on the bottom edge.
        ext_x = ext_x - base_extension
        new_ptary(0, 11) = ext_x
        new_ptary(1, 11) = -r
        new_ptary(2, 11) = 0
        Return new_ptary
    End Function

    ''' <summary>
    ''' Builds a 12-point outline with a squared corner instead of an arc. The trace runs to ext_x,
    ''' then turns into a leg 2r wide centred on x that reaches to y. The diagonal corner is offset
    ''' by dim_a from get_dim_a(r*2, side). bend_angle, bend_radius and extension are not read here.
    ''' </summary>
    Public Function get_new_ptary_with_bend_with_base_extension_mitered(ByVal ptary As Object, ByVal x As Double, ByVal y As Double, ByVal r As Double, ByVal fptary As Object, ByVal side As Integer)
        Dim new_ptary(2, 11)
        Dim maxx = -1.0E+15
        Dim maxy = -1.0E+15
        Dim o1x = 1.0E+10
        Dim o1y = 1.0E+10
        For i = 0 To UBound(ptary, 2)
            If ptary(0, i) < o1x Then
                o1x = ptary(0, i)
            End If
            If ptary(0, i) > maxx Then
                maxx = ptary(0, i)
            End If
            If ptary(1, i) < o1y Then
                o1y = ptary(1, i)
            End If
            If ptary(1, i) > maxy Then
                maxy = ptary(1, i)
            End If
        Next
        If chk_use_sm_pad.Checked = True Then
            For i = 0 To UBound(fptary, 2)

                If fptary(0, i) > maxx Then
                    maxx = fptary(0, i)
                End If
            Next
            include_sm_pad = True
        End If
        Dim w = maxx - o1x
        Dim total_height = maxy - o1y
        Debug.Print(4.501)
        Dim bar_center_x = (maxx - o1x) / 2
        Dim bar_center_y = (maxy - o1y) / 2
        Dim leftover_height = (2 * r - total_height) / 2
        Dim set_distance_ As Double
        If mode = 0 Then
            Dim rads = convert_degrees_to_radians(set_angle)
            Dim tan = Math.Tan(rads)
            set_distance_ = leftover_height / tan
        ElseIf mode = 1 Then
            set_distance_ = set_distance
        End If
        Debug.Print(4.502)
        If set_distance_ < 0 Then
            set_distance_ = 0
        End If
        Dim ext_x = maxx + set_distance_
        Debug.Print(4.503)
        ' dim_a depends only on the trace width and side, so it is computed once for both
        ' directions.
        Dim dim_a = get_dim_a(r * 2, side)
        If total_height > 2 * r Then
            new_ptary(0, 0) = -(bar_center_x * 0.1)
            new_ptary(1, 0) = r
            new_ptary(2, 0) = 0
            new_ptary(0, 1) = maxx
            new_ptary(1, 1) = r
            new_ptary(2, 1) = 0

            new_ptary(0, 9) = maxx
            new_ptary(1, 9) = -r
            new_ptary(2, 9) = 0
            new_ptary(0, 10) = -(bar_center_x * 0.1)
            new_ptary(1, 10) = -r
            new_ptary(2, 10) = 0

            new_ptary(0, 11) = -(bar_center_x * 0.1)
            new_ptary(1, 11) = r
            new_ptary(2, 11) = 0
        Else
            new_ptary(0, 0) = -(bar_center_x * 0.1)
            new_ptary(1, 0) = maxy
            new_ptary(2, 0) = 0
            new_ptary(0, 1) = maxx
            new_ptary(1, 1) = maxy
            new_ptary(2, 1) = 0

            new_ptary(0, 9) = maxx
            new_ptary(1, 9) = o1y
            new_ptary(2, 9) = 0
            new_ptary(0, 10) = -(bar_center_x * 0.1)
            new_ptary(1, 10) = o1y
            new_ptary(2, 10) = 0

            new_ptary(0, 11) = -(bar_center_x * 0.1)
            new_ptary(1, 11) = maxy
            new_ptary(2, 11) = 0
        End If
        Debug.Print(4.504)
        new_ptary(0, 2) = ext_x
        new_ptary(1, 2) = r
        new_ptary(2, 2) = 0

        ' Point 8 is fixed before the branch, so the return along the bottom edge starts at
        ' (ext_x, -r) for either direction.
        new_ptary(0, 8) = ext_x
        new_ptary(1, 8) = -r
        new_ptary(2, 8) = 0
        Debug.Print(4.504)
        ' Right: the top edge stops at x - r - dim_a, a diagonal cuts to (x + r, -r - dim_a), the
        ' leg runs to y, and the outline comes back down x - r to the bottom edge. For x 20, r 1
        ' and dim_a 2, point 3 is (17, 1) and point 4 is (21, -3).
        If bend_direction = "r" Then
            new_ptary(0, 3) = x - r - dim_a
            new_ptary(1, 3) = r
            new_ptary(2, 3) = 0

            new_ptary(0, 4) = x + r
            new_ptary(1, 4) = -r - dim_a
            new_ptary(2, 4) = 0

            new_ptary(0, 5) = x + r
            new_ptary(1, 5) = y
            new_ptary(2, 5) = 0

            new_ptary(0, 6) = x - r
            new_ptary(1, 6) = y
            new_ptary(2, 6) = 0

            new_ptary(0, 7) = x - r
            new_ptary(1, 7) = -r
            new_ptary(2, 7) = 0
        Else
            new_ptary(0, 3) = x - r
            new_ptary(1, 3) = r
            new_ptary(2, 3) = 0

            new_ptary(0, 4) = x - r
            new_ptary(1, 4) = y
            new_ptary(2, 4) = 0

            new_ptary(0, 5) = x + r
            new_ptary(1, 5) = y
            new_ptary(2, 5) = 0

            new_ptary(0, 6) = x + r
            new_ptary(1, 6) = r + dim_a
            new_ptary(2, 6) = 0

            new_ptary(0, 7) = x - r - dim_a
            new_ptary(1, 7) = -r
            new_ptary(2, 7) = 0
        End If
        Debug.Print(4.505)
        Return new_ptary
    End Function
    ''' <summary>
    ''' side_exit_dir becomes 0 when the left button is checked and 1 in every other case, including
    ''' when the right button is checked. The outline is then reapplied.
    ''' </summary>
    Public Sub set_side_exit_dir()
        If rb_side_exit_left.Checked = True Then

            side_exit_dir = 0
        Else

            side_exit_dir = 1
        End If
        apply_setting()
    End Sub
    ''' <summary>
    ''' Setting Text raises the TextChanged handler, which reapplies the settings unless the text is
    ''' ".". DoEvents then processes pending window messages before the caller continues.
    ''' </summary>
    Public Sub set_bend_radius(ByVal str As String)
        txt_bend_radius.Text = str
        Application.DoEvents()
    End Sub
    Public Sub set_extension(ByVal str As String)
        txt_extension.Text = str
        Application.DoEvents()
    End Sub
    Public Sub set_base_extension(ByVal str As String)
        txt_base_extension.Text = str
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' end_cap follows the check box, and the flag is set before apply_setting so the rebuild sees
    ''' it.
    ''' </summary>
    Public Sub evaluate_end_cap()
        If chk_add_end_cap.Checked = True Then

            end_cap = True
        Else

            end_cap = False
        End If
        apply_setting()
    End Sub

    ''' <summary>
    ''' Both mode buttons route to the same evaluation, so either one changing updates the mode.
    ''' </summary>
    Public Sub Rb_set_angle_mode_0CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_set_angle_mode_0.CheckedChanged
        evaluate_radio_buttons()
    End Sub

    Public Sub Rb_set_distance_mode_1CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_set_distance_mode_1.CheckedChanged
        evaluate_radio_buttons()
    End Sub

    Public Sub Cmd_apply_settingClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_apply_setting.Click
        apply_setting()
    End Sub

    ''' <summary>
    ''' Enabling the group greys out or restores the bend controls together. add_bend is updated
    ''' before apply_setting reads it.
    ''' </summary>
    Public Sub Chk_add_bendCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_add_bend.CheckedChanged
        If chk_add_bend.Checked = True Then

            grp_add_bend.Enabled = True
            add_bend = True
        Else

            grp_add_bend.Enabled = False
            add_bend = False
        End If
        apply_setting()
    End Sub

    Public Sub Rb_leftCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_left.CheckedChanged
        evluate_bend_radio_buttons()
    End Sub

    Public Sub Rb_rightCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_right.CheckedChanged
        evluate_bend_radio_buttons()
    End Sub

    ''' <summary>
    ''' Only the label and text box are enabled or disabled here; the settings are then reapplied.
    ''' </summary>
    Public Sub Chk_width_overrideCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_width_override.CheckedChanged
        If chk_width_override.Checked = True Then

            lbl_width_override.Enabled = True
            txt_width_override.Enabled = True
        Else

            lbl_width_override.Enabled = False
            txt_width_override.Enabled = False
        End If
        apply_setting()
    End Sub

    ''' <summary>
    ''' side_exit and the group's enabled state follow the check box, and the flag is set before the
    ''' rebuild.
    ''' </summary>
    Private Sub chk_side_exit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_side_exit.CheckedChanged
        If chk_side_exit.Checked = True Then

            grp_side_exit.Enabled = True
            side_exit = True
        Else

            grp_side_exit.Enabled = False
            side_exit = False
        End If
        apply_setting()
    End Sub

    Private Sub rb_side_exit_left_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_side_exit_left.CheckedChanged
        set_side_exit_dir()
    End Sub

    Private Sub rb_side_exit_right_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_side_exit_right.CheckedChanged
        set_side_exit_dir()
    End Sub

    ''' <summary>
    ''' Each edit of the text triggers a full reapply.
    ''' </summary>
    Private Sub txt_set_angle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_set_angle.TextChanged
        apply_setting()
    End Sub

    Private Sub txt_set_distance_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_set_distance.TextChanged
        apply_setting()
    End Sub

    Private Sub txt_extension_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_extension.TextChanged
        ' A lone "." is the start of a decimal that is not yet a number, so reapplying waits for
        ' more input.
        If txt_extension.Text = "." Then Exit Sub
        apply_setting()
    End Sub

    Private Sub txt_bend_angle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_bend_angle.TextChanged
        apply_setting()
    End Sub

    ''' <summary>
    ''' Uses the same "." guard as the extension box, so a partly typed decimal does not trigger a
    ''' rebuild.
    ''' </summary>
    Private Sub txt_bend_radius_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_bend_radius.TextChanged
        If txt_bend_radius.Text = "." Then Exit Sub
        If txt_bend_radius.Text = "." Then Exit Sub
        apply_setting()
    End Sub

End Class
