' Builds the widened route shape that runs along the x axis from global_td.x, bends by bend_angle
' and ends at the point (x, y), trims its ends with square masks, and returns the resulting
' shape's points. The current routine gets the bend from |y| and bend_angle by trigonometry. The
' older variant finds it by intersecting long construction lines. Both write bend_direction,
' extension, bend_radius and base_extension into form fields, and both reuse intermediate_msk,
' trim_mask_1 and trim_mask_2, clearing each one first. send_ptary_back_to_pin maps a point array
' from the local frame back to board coordinates around start_pin.
Imports MGCPCB
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports MaskEngineAutomationControllerLib

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the point data of the trimmed intermediate shape, or Nothing when |y| is under half
    ''' the width w or when no shape survives the trims. It also overwrites bend_direction,
    ''' extension, bend_radius and base_extension as side effects.
    ''' </summary>
    Function get_intermediate_less_than_90(ByVal x As Double, ByVal y As Double)

        Dim d, d_c, d_base, alpha, beta_positive, beta_calc, beta_final, tan_alpha_pos, tan_alpha_full_pos As Double
        Dim alpha_rad, beta_positive_rad, beta_calc_rad, r, b As Double
        Dim bend_deg, bend_comp_deg As Double
        Dim rtn_cd As Double()
        Dim dist_to_bend_origin, y_intersection As Double
        Dim pt_bend_start As pt2
        Dim pt_exit_start As pt2
        Dim line_centerline_of_pin As line
        Dim line_centerline_of_pin_exit_positive As line
        Dim line_centerline_of_pin_exit_full_positive As line
        Dim line_tangent_of_intermediate As line
        Dim line_normal_of_tangent_of_intermediate As line
        Dim int_pt_pin_exit_intersects_normal As line_intersection
        Dim int_pt_bend_centerline As line_intersection
        Dim int_pt_pin_exit_intersects_tangent As line_intersection
        Dim circle_center As line_intersection
        Dim res, res1, res_route As Object

        Dim trim_ptary As Object(,) = New Object(2, 4) {}
        Dim trim_ptary_2 As Object(,) = New Object(2, 4) {}


        'translate the pin to the origin.
        'translate the bend onto the x axis.
        d = global_td.x
        d_base = global_td.x  'd will increment to trim the intermediate. d_base is the mask trim value.
        ''''''''''''''''''''''





        'CALCULATE BEND ANGLES AND DISTANCES.
        beta_final = bend_angle
        alpha = bend_angle
        ' Only the sign of y picks the branch, and y = 0 takes the else branch. A negative y
        ' negates beta_final, so the end-cap trim below is rotated the opposite way.
        If y < 0 Then  'left turn
            alpha = 180 - alpha
            beta_positive = 90
            beta_calc = 90 - beta_final
            beta_final = -beta_final
            bend_direction = "r"
        Else   'right turn
            alpha = alpha + 180
            beta_positive = 270
            beta_calc = 270 + beta_final
            bend_direction = "l"
        End If

        ' The offset of the end point from the x axis, which is used both as the leg of the bend
        ' triangle and as bend_radius.
        d_c = Math.Abs(y)


        bend_deg = bend_angle
        alpha_rad = convert_degrees_to_radians(bend_deg)
        bend_comp_deg = 90 - bend_deg
        beta_calc_rad = convert_degrees_to_radians(bend_comp_deg)
        ''''''''''''''''''''''''

        'CALCULATE RADIUS HERE AS A PYTHOGORIAN PROBLEM.

        If d_c < w / 2 Then  't_d is too high. Draw the line slightly further out.
            Debug.Print("fail r")
            Return Nothing
        End If

        ' cos(90 - bend_angle) equals sin(bend_angle), so r = |y| / sin(bend_angle). For example,
        ' y = 10 and bend_angle = 30 give r = 10 / 0.5 = 20.
        r = d_c / Math.Cos(beta_calc_rad)
        ' This check only prints a message. Drawing still goes ahead when the bend would start
        ' before d.
        If x - r < d Then
            Debug.Print("fail h")
        End If
        ' The vertical drop over the bend. With y = 10 and bend_angle = 30, b = 10 * cos(30),
        ' which is about 8.66.
        b = d_c * Math.Cos(alpha_rad)


        pt_bend_start = New pt2  ' this is the start of the bend
        ' The bend starts r back from x on the axis. With x = 50 and r = 20 this is (30, 0).
        pt_bend_start.x = x - r
        pt_bend_start.y = 0

        pt_exit_start = New pt2  ' this is the end and start of the bend
        ' Continuing the example, the x coordinate is 30 + 10 * sin(30) = 35. The y coordinate is
        ' pulled b toward the axis from y, which gives 10 - 8.66 = 1.34.
        pt_exit_start.x = pt_bend_start.x + d_c * Math.Sin(alpha_rad)

        ' Values of y that are zero or negative take the else branch, which adds b instead.
        If y > 0 Then
            pt_exit_start.y = y - b
        Else  ' y = 0 shouldn't happen.
            pt_exit_start.y = y + b
        End If


        ' Stored as a multiple of the width. In the example, the distance from (50, 10) to (35,
        ' 1.34) is about 17.32, so with w = 2 the extension is about 8.66.
        extension = get_distance_between_points(x, y, pt_exit_start.x, pt_exit_start.y) / w


        bend_radius = Math.Abs(d_c)
        ' The straight length along the axis before the bend begins, measured from d.
        base_extension = pt_bend_start.x - d










        'DRAW RF PIN WITH INTERMEDIATE.


        res = New Object(2, 4) {}
        ' Each column is one vertex: row 0 is x, row 1 is y, and row 2 is zero except at the
        ' vertex (pt_bend_start.x, y), where it holds -y.
        res(0, 0) = d   ' start of first d
        res(1, 0) = 0   'start of first d
        res(2, 0) = 0


        res(0, 1) = pt_bend_start.x
        res(1, 1) = 0
        res(2, 1) = 0

        res(0, 2) = pt_bend_start.x ' end of first d
        res(1, 2) = y
        res(2, 2) = -y

        res(0, 3) = pt_exit_start.x
        res(1, 3) = pt_exit_start.y
        res(2, 3) = 0

        res(0, 4) = x
        res(1, 4) = y
        res(2, 4) = 0


        intermediate_msk.Clear()
        ' The path is widened to w with round ends, so a half-disc of radius w/2 sticks out past
        ' both the first and the last vertex.
        intermediate_msk.Shapes.AddByPath(UBound(res, 2) + 1, res, w, True, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)


        ' This is a closed square of side w lying just behind d_base, spanning x from d_base - w
        ' to d_base and y from -w/2 to w/2. The fifth point repeats the first to close it. With
        ' d_base = 5 and w = 2 it covers x from 3 to 5.
        trim_ptary(0, 0) = d_base - w
        trim_ptary(1, 0) = w / 2
        trim_ptary(2, 0) = 0

        trim_ptary(0, 1) = d_base
        trim_ptary(1, 1) = w / 2
        trim_ptary(2, 1) = 0

        trim_ptary(0, 2) = d_base
        trim_ptary(1, 2) = -w / 2
        trim_ptary(2, 2) = 0

        trim_ptary(0, 3) = d_base - w
        trim_ptary(1, 3) = -w / 2
        trim_ptary(2, 3) = 0

        trim_ptary(0, 4) = d_base - w
        trim_ptary(1, 4) = w / 2
        trim_ptary(2, 4) = 0

        trim_mask_1.Clear()
        trim_mask_1.Shapes.AddByPointsArray(UBound(trim_ptary, 2) + 1, trim_ptary, True, EMaskEngineUnit.emeUnitCurrent)


        ' Without an end cap, a w/2 by w square is cut away at (x, y) to remove the rounded end
        ' there.
        If end_cap = False Then
            trim_ptary_2(0, 0) = 0
            trim_ptary_2(1, 0) = w / 2
            trim_ptary_2(2, 0) = 0

            trim_ptary_2(0, 1) = w / 2
            trim_ptary_2(1, 1) = w / 2
            trim_ptary_2(2, 1) = 0

            trim_ptary_2(0, 2) = w / 2
            trim_ptary_2(1, 2) = -w / 2
            trim_ptary_2(2, 2) = 0

            trim_ptary_2(0, 3) = 0
            trim_ptary_2(1, 3) = -w / 2
            trim_ptary_2(2, 3) = 0

            trim_ptary_2(0, 4) = 0
            trim_ptary_2(1, 4) = w / 2
            trim_ptary_2(2, 4) = 0

            'translation vector [x,y]
            For i = 0 To UBound(trim_ptary_2, 2)
                ' The rotation is applied about the origin, before the move to (x, y), so the
                ' square turns about its own edge. Doing these steps in the other order would
                ' swing it around the frame origin.
                rtn_cd = get_rotated_coordinate(trim_ptary_2(0, i), trim_ptary_2(1, i), beta_final)
                trim_ptary_2(0, i) = rtn_cd(0)
                trim_ptary_2(1, i) = rtn_cd(1)

            Next

            For i = 0 To UBound(trim_ptary_2, 2)
                trim_ptary_2(0, i) = trim_ptary_2(0, i) + x
                trim_ptary_2(1, i) = trim_ptary_2(1, i) + y
            Next


            trim_mask_2.Clear()
            trim_mask_2.Shapes.AddByPointsArray(UBound(trim_ptary_2, 2) + 1, trim_ptary_2, True, EMaskEngineUnit.emeUnitCurrent)
            intermediate_msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, trim_mask_2)

        End If


        ' Removes the round start cap that sticks out behind d_base.
        intermediate_msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, trim_mask_1)

        res_route = Nothing
        ' If the subtractions split the mask into several shapes, only the last shape's points are
        ' kept.
        For Each shp In intermediate_msk.Shapes
            res_route = shp(EMaskEngineUnit.emeUnitCurrent)
        Next

        If Not res_route Is Nothing Then
            Return res_route
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Older variant of the function above. It finds the bend by intersecting construction lines
    ''' that are w * 10000 long, and it returns Nothing if any pair of these lines fails to meet.
    ''' </summary>
    Function get_intermediate_less_than_90_old(ByVal x As Double, ByVal y As Double)

        Dim d, d_c, d_base, alpha, beta_positive, beta_calc, beta_final, tan_alpha_pos, tan_alpha_full_pos As Double
        Dim alpha_rad, beta_positive_rad, beta_calc_rad, r As Double
        Dim rtn_cd As Double()
        Dim dist_to_bend_origin, y_intersection As Double
        Dim pt_bend_start As pt2
        Dim pt_exit_start As pt2
        Dim line_centerline_of_pin As line
        Dim line_centerline_of_pin_exit_positive As line
        Dim line_centerline_of_pin_exit_full_positive As line
        Dim line_tangent_of_intermediate As line
        Dim line_normal_of_tangent_of_intermediate As line
        Dim int_pt_pin_exit_intersects_normal As line_intersection
        Dim int_pt_bend_centerline As line_intersection
        Dim int_pt_pin_exit_intersects_tangent As line_intersection
        Dim circle_center As line_intersection
        Dim res, res1, res_route As Object

        Dim trim_ptary As Object(,) = New Object(2, 4) {}
        Dim trim_ptary_2 As Object(,) = New Object(2, 4) {}

        Debug.Print(x & vbTab & y)


        'translate the pin to the origin.
        'translate the bend onto the x axis.
        d = global_td.x
        d_base = global_td.x  'd will increment to trim the intermediate. d_base is the mask trim value.
        ''''''''''''''''''''''





        'CALCULATE BEND ANGLES AND DISTANCES.
        beta_final = bend_angle
        alpha = bend_angle
        If y < 0 Then  'left turn
            alpha = 180 - alpha
            beta_positive = 90
            beta_calc = 90 - beta_final
            beta_final = -beta_final
            bend_direction = "r"
        Else   'right turn
            alpha = alpha + 180
            beta_positive = 270
            beta_calc = 270 + beta_final
            bend_direction = "l"
        End If


        'MAKE LinePi AND LineFinal Y = 0
        line_centerline_of_pin = create_line(x, y, alpha, w * 10000)
        ' Two lines start at (d, 0): one at 90 or 270 degrees and one at beta_calc. Both are
        ' intersected with the line through (x, y) at alpha.
        line_centerline_of_pin_exit_positive = create_line(d, 0, beta_positive, w * 10000)
        line_centerline_of_pin_exit_full_positive = create_line(d, 0, beta_calc, w * 10000)

        int_pt_pin_exit_intersects_normal = line_intersection_with_line(line_centerline_of_pin, line_centerline_of_pin_exit_positive)
        If int_pt_pin_exit_intersects_normal.status <> "INTERSECTION" Then
            Return Nothing
        End If

        int_pt_pin_exit_intersects_tangent = line_intersection_with_line(line_centerline_of_pin, line_centerline_of_pin_exit_full_positive)
        If int_pt_pin_exit_intersects_tangent.status <> "INTERSECTION" Then
            Return Nothing
        End If

        line_centerline_of_pin.x2 = int_pt_pin_exit_intersects_normal.pt.x
        line_centerline_of_pin.y2 = int_pt_pin_exit_intersects_normal.pt.y
        line_centerline_of_pin.set_vector()

        line_centerline_of_pin_exit_positive.x2 = int_pt_pin_exit_intersects_normal.pt.x
        line_centerline_of_pin_exit_positive.y2 = int_pt_pin_exit_intersects_normal.pt.y

        line_centerline_of_pin_exit_full_positive.x2 = int_pt_pin_exit_intersects_tangent.pt.x
        line_centerline_of_pin_exit_full_positive.y2 = int_pt_pin_exit_intersects_tangent.pt.y
        line_centerline_of_pin_exit_full_positive.set_vector()


        ' From here beta_positive no longer holds an angle. It holds the length of the beta_calc
        ' line, clipped at its intersection point.
        beta_positive = line_centerline_of_pin_exit_full_positive.length
        'now we are in the realm of 90 degrees. Using the tangent funciton.


        d_c = get_distance_between_points(d, 0, line_centerline_of_pin.x2, line_centerline_of_pin.y2)
        ' For example, d_c = 30 and a clipped length of 10 give r = 300 / 20 = 15. When d_c is
        ' smaller than that length, r comes out negative and the width check below rejects it.
        r = (d_c * beta_positive) / (d_c - beta_positive)
        Debug.Print("r: " & r)
        ''''''''''''''''''''''''

        'CALCULATE RADIUS HERE AS A PYTHOGORIAN PROBLEM.

        If r < w / 2 Then  't_d is too high. Draw the line slightly further out.
            Return Nothing
        End If

        ' The size check runs before this sign flip, so a left turn is still tested on a positive
        ' r.
        If y < 0 Then  ' left hand turn
            r = -r
        End If
        beta_positive = -r

        ' The tangent line starts r off the axis at d, and its meeting point with the pin
        ' centerline becomes the middle vertex of the path.
        line_tangent_of_intermediate = create_line(d, r, beta_calc, w * 10000)
        circle_center = line_intersection_with_line(line_centerline_of_pin, line_tangent_of_intermediate)

        If circle_center.status <> "INTERSECTION" Then
            Return Nothing
        End If
        line_tangent_of_intermediate.x2 = circle_center.pt.x
        line_tangent_of_intermediate.y2 = circle_center.pt.y
        line_tangent_of_intermediate.set_vector()
        ' Unlike the newer routine, this variant stores the extension as a raw distance and does
        ' not divide it by w.
        extension = get_distance_between_points(line_centerline_of_pin.x1, line_centerline_of_pin.y1, line_tangent_of_intermediate.x2, line_tangent_of_intermediate.y2)






        bend_radius = Math.Abs(r)
        base_extension = 0


        'DRAW RF PIN WITH INTERMEDIATE.


        res = New Object(2, 3) {}
        res(0, 0) = d   ' start of first d
        res(1, 0) = 0   'start of first d
        res(2, 0) = 0


        res(0, 1) = d ' end of first d
        res(1, 1) = r
        ' The (d, r) vertex carries -r in row 2.
        res(2, 1) = beta_positive

        res(0, 2) = line_tangent_of_intermediate.x2
        res(1, 2) = line_tangent_of_intermediate.y2
        res(2, 2) = 0

        res(0, 3) = line_centerline_of_pin.x1
        res(1, 3) = line_centerline_of_pin.y1
        res(2, 3) = 0


        intermediate_msk.Clear()
        intermediate_msk.Shapes.AddByPath(UBound(res, 2) + 1, res, w, True, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)

        trim_ptary(0, 0) = d_base - w
        trim_ptary(1, 0) = w / 2
        trim_ptary(2, 0) = 0

        trim_ptary(0, 1) = d_base
        trim_ptary(1, 1) = w / 2
        trim_ptary(2, 1) = 0

        trim_ptary(0, 2) = d_base
        trim_ptary(1, 2) = -w / 2
        trim_ptary(2, 2) = 0

        trim_ptary(0, 3) = d_base - w
        trim_ptary(1, 3) = -w / 2
        trim_ptary(2, 3) = 0

        trim_ptary(0, 4) = d_base - w
        trim_ptary(1, 4) = w / 2
        trim_ptary(2, 4) = 0

        trim_mask_1.Clear()
        trim_mask_1.Shapes.AddByPointsArray(UBound(trim_ptary, 2) + 1, trim_ptary, True, EMaskEngineUnit.emeUnitCurrent)


        If end_cap = False Then
            trim_ptary_2(0, 0) = 0
            trim_ptary_2(1, 0) = w / 2
            trim_ptary_2(2, 0) = 0

            trim_ptary_2(0, 1) = w / 2
            trim_ptary_2(1, 1) = w / 2
            trim_ptary_2(2, 1) = 0

            trim_ptary_2(0, 2) = w / 2
            trim_ptary_2(1, 2) = -w / 2
            trim_ptary_2(2, 2) = 0

            trim_ptary_2(0, 3) = 0
            trim_ptary_2(1, 3) = -w / 2
            trim_ptary_2(2, 3) = 0

            trim_ptary_2(0, 4) = 0
            trim_ptary_2(1, 4) = w / 2
            trim_ptary_2(2, 4) = 0

            'translation vector [x,y]
            For i = 0 To UBound(trim_ptary_2, 2)
                rtn_cd = get_rotated_coordinate(trim_ptary_2(0, i), trim_ptary_2(1, i), beta_final)
                trim_ptary_2(0, i) = rtn_cd(0)
                trim_ptary_2(1, i) = rtn_cd(1)

            Next

            For i = 0 To UBound(trim_ptary_2, 2)
                trim_ptary_2(0, i) = trim_ptary_2(0, i) + x
                trim_ptary_2(1, i) = trim_ptary_2(1, i) + y
            Next


            trim_mask_2.Clear()
            trim_mask_2.Shapes.AddByPointsArray(UBound(trim_ptary_2, 2) + 1, trim_ptary_2, True, EMaskEngineUnit.emeUnitCurrent)
            intermediate_msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, trim_mask_2)
        End If

        intermediate_msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, trim_mask_1)

        res1 = Nothing
        For Each shp In intermediate_msk.Shapes
            res1 = shp(EMaskEngineUnit.emeUnitCurrent)
        Next

        If Not res1 Is Nothing Then
            Return res1
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' This function and the next four have empty bodies, so each returns Nothing.
    ''' </summary>
    Function get_intermediate_90(ByVal x As Double, ByVal y As Double)



    End Function

    Function get_intermediate_between_90_and_180(ByVal x As Double, ByVal y As Double)

    End Function

    Function get_intermediate_180(ByVal x As Double, ByVal y As Double)

    End Function

    Function get_intermediate_greater_than_180(ByVal x As Double, ByVal y As Double)

    End Function

    Function get_round_end_cap(ByVal x As Double, ByVal y As Double)

    End Function


    ''' <summary>
    ''' Changes the elements of the array it is given in place and also returns that same array. The
    ''' points are rotated by dir, then by -comp_n_rot, and then shifted to start_pin.
    ''' </summary>
    Function send_ptary_back_to_pin(ByVal ptary)

        ' Both rotations are about the local origin and must come before the shift. Otherwise the
        ' points would turn about the board origin rather than about the pin.
        For i = 0 To UBound(ptary, 2)
            Dim res As Double()
            res = get_rotated_coordinate(ptary(0, i), ptary(1, i), dir)
            ptary(0, i) = res(0)
            ptary(1, i) = res(1)
        Next

        For i = 0 To UBound(ptary, 2)
            Dim res As Double()
            res = get_rotated_coordinate(ptary(0, i), ptary(1, i), -comp_n_rot)
            ptary(0, i) = res(0)
            ptary(1, i) = res(1)
        Next


        ' The translation comes last, placing the local origin at the pin's board position.
        For i = 0 To UBound(ptary, 2)
            ptary(0, i) = ptary(0, i) + start_pin.PositionX
            ptary(1, i) = ptary(1, i) + start_pin.PositionY
        Next


        Return ptary

    End Function


End Class
