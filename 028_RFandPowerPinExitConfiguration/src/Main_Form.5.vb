' Builds closed outlines that carry the end of a trace out into a wider pad, either straight,
' through a rounded bend or through a chamfered corner. Each builder takes the bounding box of the
' trace points and, when chk_use_sm_pad is checked, the largest x of the second point set. It
' places the full-width pad at max_x + tx, where tx comes from a taper angle in mode 0 or a fixed
' distance in mode 1. Results are 3-row arrays with one column per vertex, and the first vertex is
' repeated at the end to close the shape. The builders read form fields such as set_angle,
' set_distance, bend_direction and extension and set include_sm_pad, while get_dim_a sizes the
' miter cut.
Partial Public Class Main_Form
    Inherits Form

    ''' <summary>
    ''' All three builders read its Checked state: when set, fptary's x values can push max_x
    ''' further right, so the pad starts beyond that shape as well as the trace.
    ''' </summary>
    Private WithEvents chk_use_sm_pad As CheckBox

#Region "Generic/Reuseable Code"
    ''' <summary>
    ''' Returns a straight, tapered pad outline. ptary and fptary are 2-D arrays with x in row 0 and
    ''' y in row 1, one column per point; only fptary's largest x is used, and row 2 of the result
    ''' is always 0.
    ''' </summary>
    Function get_new_ptary(ByVal ptary As Object, ByVal r As Double, ByVal fptary As Object)
        ' Sized for the 9-vertex tapered case; the wide-trace case redims it to 5 vertices.
        Dim pt_ary(2, 8)
        Dim ao, bo, co, ua, ub, half_trace_x As Double, half_trace_y As Double, pad_center_x As Double, pad_center_y As Double, toff_length As Double, bend_radius_radians As Double, max_x As Double = -1E+15, min_x As Double = 1E+10, max_y As Double = -1E+15, min_y As Double = 1E+10, tan_bend_radius_radians As Double, tx As Double
        ' Sentinel starting values mean the first point replaces them, giving the trace's bounding
        ' box.
        For i As Integer = 0 To UBound(ptary, 2)
            If ptary(0, i) < min_x Then min_x = ptary(0, i)
            If ptary(0, i) > max_x Then max_x = ptary(0, i)
            If ptary(1, i) < min_y Then min_y = ptary(1, i)
            If ptary(1, i) > max_y Then max_y = ptary(1, i)
        Next
        If chk_use_sm_pad.Checked Then
            For i As Integer = 0 To UBound(fptary, 2)
                If fptary(0, i) > max_x Then max_x = fptary(0, i)
            Next
            ' include_sm_pad is only ever set True here; none of these builders resets it.
            include_sm_pad = True
        End If
        ' The extension is entered as a multiple of the trace width.
        Dim ext As Double = r * 2 * extension

        ao = max_x - min_x 'trace length
        bo = max_y - min_y 'trace width
        half_trace_x = (max_x - min_x) / 2
        half_trace_y = (max_y - min_y) / 2
        ' How far each side of the pad sticks out past the trace: width bo = 0.2 and r = 0.25 give
        ' (0.5 - 0.2) / 2 = 0.15, negative when the trace is wider than the pad.
        toff_length = (((2 * r) - bo) / 2)
        ' In mode 0, tx is the run of a taper rising toff_length at set_angle degrees; at 45° tan
        ' is 1, so tx = 0.15. Any other mode leaves tx at 0, and this builder does not clamp a
        ' negative tx.
        If mode = 0 Then
            tan_bend_radius_radians = Math.Tan(convert_degrees_to_radians(set_angle))
            tx = toff_length / tan_bend_radius_radians
        ElseIf mode = 1 Then
            tx = set_distance
        End If
        pad_center_x = max_x + tx


        ' A trace wider than the pad gets a plain rectangle at y = ±r from the start point to
        ' max_x + 2r; tx and ext play no part.
        If bo > (2 * r) Then
            ReDim pt_ary(2, 4)

            ' The outline starts left of the origin by 5% of the trace length, so a trace spanning
            ' x 0 to 2 starts at x = -0.1.
            pt_ary(0, 0) = -(half_trace_x * 0.1)
            pt_ary(1, 0) = r
            pt_ary(2, 0) = 0

            pt_ary(0, 1) = max_x + (r * 2)
            pt_ary(1, 1) = r
            pt_ary(2, 1) = 0

            pt_ary(0, 2) = max_x + (r * 2)
            pt_ary(1, 2) = -r
            pt_ary(2, 2) = 0

            pt_ary(0, 3) = -(half_trace_x * 0.1)
            pt_ary(1, 3) = -r
            pt_ary(2, 3) = 0

            ' Repeats vertex 0 to close the polygon.
            pt_ary(0, 4) = -(half_trace_x * 0.1)
            pt_ary(1, 4) = r
            pt_ary(2, 4) = 0

            Return pt_ary
        Else
            ' Tapered outline: right along the trace top to max_x, out to y = r at pad_center_x,
            ' on by ext, down to -r, then mirrored back along min_y.
            pt_ary(0, 0) = -(half_trace_x * 0.1)
            pt_ary(1, 0) = max_y
            pt_ary(2, 0) = 0

            pt_ary(0, 1) = max_x
            pt_ary(1, 1) = max_y
            pt_ary(2, 1) = 0

            pt_ary(0, 2) = pad_center_x 'max_x + tx
            pt_ary(1, 2) = r
            pt_ary(2, 2) = 0

            pt_ary(0, 3) = max_x + tx + ext
            pt_ary(1, 3) = r
            pt_ary(2, 3) = 0

            pt_ary(0, 4) = max_x + tx + ext
            pt_ary(1, 4) = -r
            pt_ary(2, 4) = 0

            pt_ary(0, 5) = pad_center_x 'max_x + tx
            pt_ary(1, 5) = -r
            pt_ary(2, 5) = 0

            pt_ary(0, 6) = max_x
            pt_ary(1, 6) = min_y
            pt_ary(2, 6) = 0

            pt_ary(0, 7) = -(half_trace_x * 0.1)
            pt_ary(1, 7) = min_y
            pt_ary(2, 7) = 0

            pt_ary(0, 8) = -(half_trace_x * 0.1)
            pt_ary(1, 8) = max_y
            pt_ary(2, 8) = 0

            Return pt_ary
        End If

    End Function
    ''' <summary>
    ''' Like get_new_ptary, but after the taper the pad turns through bend_angle around a circle of
    ''' radius bend_radius and ends in a straight leg of length extension. Columns 3 to 8 form the
    ''' bend, and columns 3 and 8 hold the turn centre in rows 0 and 1 and a signed radius in row 2.
    ''' </summary>
    Function get_new_ptary_with_bend(ByVal ptary As Object, ByVal r As Double, fptary As Object)
        Dim pt_ary(2, 12)
        Dim ary() As Double
        Dim ao, bo, co, ua, ub, half_trace_x As Double, half_trace_y As Double, pad_center_x As Double, pad_center_y As Double, toff_length As Double, bend_radius_radians As Double, max_x As Double = -1E+15, min_x As Double = 1E+10, max_y As Double = -1E+15, min_y As Double = 1E+10, tan_bend_radius_radians As Double, tx As Double
        For i As Integer = 0 To UBound(ptary, 2)
            If ptary(0, i) < min_x Then min_x = ptary(0, i)
            If ptary(0, i) > max_x Then max_x = ptary(0, i)
            If ptary(1, i) < min_y Then min_y = ptary(1, i)
            If ptary(1, i) > max_y Then max_y = ptary(1, i)
        Next
        If chk_use_sm_pad.Checked Then
            For i As Integer = 0 To UBound(fptary, 2)
                If fptary(0, i) > max_x Then max_x = fptary(0, i)
            Next
            include_sm_pad = True
        End If
        ao = max_x - min_x 'trace length
        bo = max_y - min_y 'trace width
        half_trace_x = (max_x - min_x) / 2
        half_trace_y = (max_y - min_y) / 2
        toff_length = (((2 * r) - bo) / 2)
        If mode = 0 Then
            bend_radius_radians = convert_degrees_to_radians(set_angle)
            tan_bend_radius_radians = Math.Tan(bend_radius_radians)
            tx = toff_length / tan_bend_radius_radians
        ElseIf mode = 1 Then
            tx = set_distance
        End If
        ' Keeps pad_center_x from falling inside the trace, e.g. when the trace is wider than the
        ' pad and toff_length is negative.
        If tx < 0 Then tx = 0
        pad_center_x = max_x + tx
        ' For a wide trace the outline narrows to ±r at max_x instead of forming a rectangle;
        ' vertices 2 to 9 are filled below in both cases.
        If bo > (2 * r) Then
            pt_ary(0, 0) = -(half_trace_x * 0.1)
            pt_ary(1, 0) = r
            pt_ary(2, 0) = 0

            pt_ary(0, 1) = max_x
            pt_ary(1, 1) = r
            pt_ary(2, 1) = 0


            pt_ary(0, 10) = max_x
            pt_ary(1, 10) = -r
            pt_ary(2, 10) = 0

            pt_ary(0, 11) = -(half_trace_x * 0.1)
            pt_ary(1, 11) = -r
            pt_ary(2, 11) = 0

            pt_ary(0, 12) = -(half_trace_x * 0.1)
            pt_ary(1, 12) = r
            pt_ary(2, 12) = 0


        Else
            pt_ary(0, 0) = -(half_trace_x * 0.1)
            pt_ary(1, 0) = max_y
            pt_ary(2, 0) = 0

            pt_ary(0, 1) = max_x
            pt_ary(1, 1) = max_y
            pt_ary(2, 1) = 0


            pt_ary(0, 10) = max_x
            pt_ary(1, 10) = min_y
            pt_ary(2, 10) = 0

            pt_ary(0, 11) = -(half_trace_x * 0.1)
            pt_ary(1, 11) = min_y
            pt_ary(2, 11) = 0

            pt_ary(0, 12) = -(half_trace_x * 0.1)
            pt_ary(1, 12) = max_y
            pt_ary(2, 12) = 0


        End If

        ' Vertex 2, the top of the pad where the taper ends, is also where the upper arc of the
        ' bend starts.
        pt_ary(0, 2) = pad_center_x 'max_x + tx
        pt_ary(1, 2) = r
        pt_ary(2, 2) = 0

        ' Any value other than "r" takes the left-bend branch.
        If bend_direction = "r" Then
            ' Right bend turns about (pad_center_x, -bend_radius), below the pad, and row 2 holds
            ' the outer radius bend_radius + r.
            pt_ary(0, 3) = pad_center_x 'max_x + tx
            pt_ary(1, 3) = -bend_radius
            pt_ary(2, 3) = bend_radius + r

            ' Each corner of the turned leg is placed relative to the centre, rotated by 360 -
            ' bend_angle, then shifted by the centre. Unrotated, (0, bend_radius + r) lands on
            ' (pad_center_x, r), which is vertex 2, so vertex 4 is vertex 2 swung around the
            ' centre.
            Dim itmx, itmy As Double
            itmx = 0.0#
            itmy = bend_radius + r
            ary = get_rotated_coordinate(itmx, itmy, 360 - bend_angle)
            itmx = ary(0)
            itmy = ary(1)
            itmx = itmx + pad_center_x
            itmy = itmy - bend_radius
            pt_ary(0, 4) = itmx
            pt_ary(1, 4) = itmy
            pt_ary(2, 4) = 0

            ' extension is used here directly as a length along the turned leg, not multiplied by
            ' 2r as in get_new_ptary.
            itmx = extension
            itmy = bend_radius + r
            ary = get_rotated_coordinate(itmx, itmy, 360 - bend_angle)
            itmx = ary(0)
            itmy = ary(1)
            itmx = itmx + pad_center_x
            itmy = itmy - bend_radius
            pt_ary(0, 5) = itmx
            pt_ary(1, 5) = itmy
            pt_ary(2, 5) = 0

            itmx = extension
            ' Inner edge at radius bend_radius - r; unrotated it lands on (pad_center_x, -r),
            ' which is vertex 9.
            itmy = bend_radius - r
            ary = get_rotated_coordinate(itmx, itmy, 360 - bend_angle)
            itmx = ary(0)
            itmy = ary(1)
            itmx = itmx + pad_center_x
            itmy = itmy - bend_radius
            pt_ary(0, 6) = itmx
            pt_ary(1, 6) = itmy
            pt_ary(2, 6) = 0

            itmx = 0.0#
            itmy = bend_radius - r
            ary = get_rotated_coordinate(itmx, itmy, 360 - bend_angle)
            itmx = ary(0)
            itmy = ary(1)
            itmx = itmx + pad_center_x
            itmy = itmy - bend_radius
            pt_ary(0, 7) = itmx
            pt_ary(1, 7) = itmy
            pt_ary(2, 7) = 0

            ' Same centre as vertex 3, with the inner radius stored negated.
            pt_ary(0, 8) = pad_center_x 'max_x + tx
            pt_ary(1, 8) = -bend_radius
            pt_ary(2, 8) = (bend_radius - r) * -1
        Else
            ' Left bend mirrors the right: the centre is (pad_center_x, bend_radius) above the
            ' pad, rotation is by +bend_angle, and the top edge is now the inner radius, stored
            ' negated.
            pt_ary(0, 3) = pad_center_x 'max_x + tx
            pt_ary(1, 3) = bend_radius
            pt_ary(2, 3) = (bend_radius - r) * -1

            Dim itmx, itmy As Double
            itmx = 0.0#
            ' Unrotated, this lands back on (pad_center_x, r), which is vertex 2.
            itmy = -bend_radius + r
            ary = get_rotated_coordinate(itmx, itmy, bend_angle)
            itmx = ary(0)
            itmy = ary(1)
            itmx = itmx + pad_center_x
            itmy = itmy + bend_radius
            pt_ary(0, 4) = itmx
            pt_ary(1, 4) = itmy
            pt_ary(2, 4) = 0

            itmx = extension
            itmy = -bend_radius + r
            ary = get_rotated_coordinate(itmx, itmy, bend_angle)
            itmx = ary(0)
            itmy = ary(1)
            itmx = itmx + pad_center_x
            itmy = itmy + bend_radius
            pt_ary(0, 5) = itmx
            pt_ary(1, 5) = itmy
            pt_ary(2, 5) = 0

            itmx = extension
            itmy = -bend_radius - r
            ary = get_rotated_coordinate(itmx, itmy, bend_angle)
            itmx = ary(0)
            itmy = ary(1)
            itmx = itmx + pad_center_x
            itmy = itmy + bend_radius
            pt_ary(0, 6) = itmx
            pt_ary(1, 6) = itmy
            pt_ary(2, 6) = 0

            itmx = 0.0#
            ' Outer edge; unrotated it lands on (pad_center_x, -r), which is vertex 9.
            itmy = -bend_radius - r
            ary = get_rotated_coordinate(itmx, itmy, bend_angle)
            itmx = ary(0)
            itmy = ary(1)
            itmx = itmx + pad_center_x
            itmy = itmy + bend_radius
            pt_ary(0, 7) = itmx
            pt_ary(1, 7) = itmy
            pt_ary(2, 7) = 0

            pt_ary(0, 8) = pad_center_x 'max_x + tx
            pt_ary(1, 8) = bend_radius
            pt_ary(2, 8) = bend_radius + r
        End If

        ' Vertex 9, the pad bottom where the taper ends, is where the lower arc of the bend meets
        ' the straight trace.
        pt_ary(0, 9) = pad_center_x 'max_x + tx
        pt_ary(1, 9) = -r
        pt_ary(2, 9) = 0

        Return pt_ary
    End Function
    ''' <summary>
    ''' Like the bend builder, but the pad turns through a sharp corner whose leg is centred on x
    ''' and ends at y, with the outer corner chamfered using a from get_dim_a. side picks the
    ''' dielectric thickness; vertices 3 to 7 form the corner.
    ''' </summary>
    Function get_new_ptary_with_miter(ByVal ptary As Object, ByVal x As Double, ByVal y As Double, ByVal r As Double, fptary As Object, ByVal side As Integer)
        Dim pt_ary(2, 11)
        Dim ao, bo, co, ua, ub, half_trace_x As Double, half_trace_y As Double, pad_center_x As Double, pad_center_y As Double, toff_length As Double, bend_radius_radians As Double, max_x As Double = -1E+15, min_x As Double = 1E+10, max_y As Double = -1E+15, min_y As Double = 1E+10, tan_bend_radius_radians As Double, a As Double, tx As Double

        For i As Integer = 0 To UBound(ptary, 2)
            If ptary(0, i) < min_x Then min_x = ptary(0, i)
            If ptary(0, i) > max_x Then max_x = ptary(0, i)
            If ptary(1, i) < min_y Then min_y = ptary(1, i)
            If ptary(1, i) > max_y Then max_y = ptary(1, i)
        Next
        If chk_use_sm_pad.Checked Then
            For i As Integer = 0 To UBound(fptary, 2)
                If fptary(0, i) > max_x Then max_x = fptary(0, i)
            Next
            include_sm_pad = True
        End If
        ao = max_x - min_x 'trace length
        bo = max_y - min_y 'trace width
        half_trace_x = (max_x - min_x) / 2
        half_trace_y = (max_y - min_y) / 2
        toff_length = (((2 * r) - bo) / 2)
        If mode = 0 Then
            bend_radius_radians = convert_degrees_to_radians(set_angle)
            tan_bend_radius_radians = Math.Tan(bend_radius_radians)
            tx = toff_length / tan_bend_radius_radians
        ElseIf mode = 1 Then
            tx = set_distance
        End If
        If tx < 0 Then tx = 0
        pad_center_x = max_x + tx
        ' The chamfer is sized for the full pad width 2r.
        a = get_dim_a(2 * r, side)
        If bo > (2 * r) Then
            pt_ary(0, 0) = -(half_trace_x * 0.1)
            pt_ary(1, 0) = r
            pt_ary(2, 0) = 0

            pt_ary(0, 1) = max_x
            pt_ary(1, 1) = r
            pt_ary(2, 1) = 0


            pt_ary(0, 9) = max_x
            pt_ary(1, 9) = -r
            pt_ary(2, 9) = 0

            pt_ary(0, 10) = -(half_trace_x * 0.1)
            pt_ary(1, 10) = -r
            pt_ary(2, 10) = 0

            pt_ary(0, 11) = -(half_trace_x * 0.1)
            pt_ary(1, 11) = r
            pt_ary(2, 11) = 0
        Else
            pt_ary(0, 0) = -(half_trace_x * 0.1)
            pt_ary(1, 0) = max_y
            pt_ary(2, 0) = 0

            pt_ary(0, 1) = max_x
            pt_ary(1, 1) = max_y
            pt_ary(2, 1) = 0


            pt_ary(0, 9) = max_x
            pt_ary(1, 9) = min_y
            pt_ary(2, 9) = 0

            pt_ary(0, 10) = -(half_trace_x * 0.1)
            pt_ary(1, 10) = min_y
            pt_ary(2, 10) = 0

            pt_ary(0, 11) = -(half_trace_x * 0.1)
            pt_ary(1, 11) = max_y
            pt_ary(2, 11) = 0
        End If

        pt_ary(0, 2) = pad_center_x 'max_x + tx
        pt_ary(1, 2) = r
        pt_ary(2, 2) = 0

        ' Right turn: the outer corner (x + r, r) is cut by a 45° line from (x - r - a, r) to (x +
        ' r, -r - a), each leg 2r + a long, so r = 0.25 and a = 0.19 give 0.69. The leg then runs
        ' to y and back up the inner side to (x - r, -r).
        If bend_direction = "r" Then
            pt_ary(0, 3) = x - r - a
            pt_ary(1, 3) = r
            pt_ary(2, 3) = 0

            pt_ary(0, 4) = x + r
            pt_ary(1, 4) = -r - a
            pt_ary(2, 4) = 0

            pt_ary(0, 5) = x + r
            pt_ary(1, 5) = y
            pt_ary(2, 5) = 0

            pt_ary(0, 6) = x - r
            pt_ary(1, 6) = y
            pt_ary(2, 6) = 0

            pt_ary(0, 7) = x - r
            pt_ary(1, 7) = -r
            pt_ary(2, 7) = 0

            pt_ary(0, 8) = pad_center_x 'max_x + tx
            pt_ary(1, 8) = -r
            pt_ary(2, 8) = 0
        Else
            pt_ary(0, 3) = x - r
            pt_ary(1, 3) = r
            pt_ary(2, 3) = 0

            pt_ary(0, 4) = x - r
            pt_ary(1, 4) = y
            pt_ary(2, 4) = 0

            pt_ary(0, 5) = x + r
            pt_ary(1, 5) = y
            pt_ary(2, 5) = 0

            pt_ary(0, 6) = x + r
            pt_ary(1, 6) = r + a
            pt_ary(2, 6) = 0

            pt_ary(0, 7) = x - r - a
            pt_ary(1, 7) = -r
            pt_ary(2, 7) = 0

            pt_ary(0, 8) = pad_center_x 'max_x + tx
            pt_ary(1, 8) = -r
            pt_ary(2, 8) = 0
        End If

        pt_ary(0, 8) = pad_center_x 'max_x + tx
        pt_ary(1, 8) = -r
        pt_ary(2, 8) = 0

        Return pt_ary
    End Function

    ''' <summary>
    ''' Returns the miter cut size for width w, using the top dielectric thickness when side is 1
    ''' and the bottom one otherwise. It also stores dim_d, dim_x and dim_a in form fields, and the
    ''' Debug.Print lines only output in debug builds.
    ''' </summary>
    Function get_dim_a(ByVal w As Double, ByVal side As Integer) As Double
        Dim h As Double, wh_ratio As Double
        Debug.Print("w: " & w)
        Debug.Print("side: " & side)
        'Figure out which height I use based on which side
        If side = 1 Then
            h = top_dielectric_thickness
        Else
            h = bottom_dielectric_thickness
        End If
        Debug.Print("h: " & h)
        ' For positive w and h = 0, Double division gives Infinity, the exponential becomes 0 and
        ' the result settles at 0.04·w.
        wh_ratio = w / h
        Debug.Print("w/h: " & wh_ratio)
        ' The three steps reduce to w·(0.04 + 1.3·e^(-1.35·w/h)); for w = h = 0.5, e^(-1.35) ≈
        ' 0.259, giving about 0.5 × 0.377 ≈ 0.189.
        dim_d = w * Math.Sqrt(2)
        Debug.Print("dim_d: " & dim_d)
        dim_x = dim_d * (0.52 + (0.65 * Math.Exp(-1.35 * wh_ratio)))
        Debug.Print("dim_x: " & dim_x)
        dim_a = (dim_x - (dim_d / 2)) * Math.Sqrt(2)
        Debug.Print("dim_a: " & dim_a)
        Return dim_a
    End Function
#End Region

End Class
