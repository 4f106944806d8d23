Imports MGCPCB

Public Module mod_panel_public_items
    Public f As Double
    Public panel_setup_form As New Dictionary(Of String, String)
    Public panel_setup_worksheet As New Dictionary(Of String, String)
    Public xfrm_x, xfrm_y As Double
    Public panel_setup_file_header As String
    Public panel_setup_unit As Integer
    Public spaces As New List(Of line)
    Public panel_x, panel_y, panel_x1, panel_y1 As Double
    Public panel_border_t, panel_border_b, panel_border_l, panel_border_r As Double
    Public array_max_x, array_max_y, array_spacing_x, array_spacing_y As Double
    Public array_border_t, array_border_b, array_border_l, array_border_r As Double
    Public vscore_t, vscore_b, vscore_l, vscore_r, vscore_array_t, vscore_array_b, vscore_array_l, vscore_array_r As Integer
    Public overhang_l, overhang_r, overhang_t, overhang_b, has_overhangs As Boolean
    Public overhang_l_width, overhang_r_width, overhang_t_width, overhang_b_width As Double
    Public bo_ptarys As New List(Of Object)
    Public overhangs As New List(Of Object)
    Public vscores As New List(Of Object)
    Public contours As New Dictionary(Of String, contour)
    Public bd_x, bd_y, bd_x_pos, bd_x_neg, bd_y_pos, bd_y_neg, all_x, all_x_pos, all_x_neg, all_y, all_y_pos, all_y_neg As Double
    Public space_l, space_r, space_t, space_b As Double
    Public array_bd_spacing_x, array_bd_spacing_y As Double
    Public has_contours As Boolean
    Public spaces_img As Image
    Public contours_img As Image
    Public overhangs_img As Image
    Public vscores_img As Image
    Public array_x, array_y As Double
    ''' <summary>
    ''' Dash and gap lengths are multiples of the pen width: 4 widths drawn, then 2 left blank.
    ''' </summary>
    Public dashValues() As Single = {4, 2, 4, 2}
    Public possible_array_quantities As New ArrayList
    Public max_boards As Integer
    Public array_bd_qty As Integer
    Public array_qty As Integer
    Public total_arrays As Integer
    Public total_boards As Integer
    Public matrix_x, matrix_y As Integer
    Public arrays As New Dictionary(Of String, Double())
    Public array_groups As New Dictionary(Of String, Double())
    Public array_list As New Dictionary(Of Integer, String)
    Public max_str, max_str1, max_str2 As String
    Public pass_ct As Integer
    Public load_complete As Boolean
    Public hole_name As String
    Public hole_size As Double
    Public cell_name As String
    Public fiducial_cell_name As String
    Public fiducial_outline As PlacementOutline
    Public fiducial_r As Double
    Public tooling_holes As Boolean
    Public array_fiducials As Boolean
    Public array_width As Double
    Public array_height As Double
    Public breakaway_hole_name As String
    Public breakaway_cell_name As String
    Public breakaway_holes As Boolean
    Public breakaway_hole_direction As Integer
    Public breakaway_hole_size As Double
    Public _AddImage As Image
    Public bo_img As Image
    Public draw_view As Integer
    Public bdx, bdy As Double
    Public array_bd_ct As Integer
    Public array_ct As Integer
    Public tooling_hole_mounting_hole As String
    Public tooling_hole_mech_cell As String
    Public fiducial_cell As String
    Public breakaway_mounting_hole As String
    Public breakaway_mech_cell As String


    Public Sub save_setup_panel_worksheet()
        Dim sb As New Text.StringBuilder
        ' The dictionary holds strings, so each number is converted with the current culture's
        ' format, including its decimal separator.
        panel_setup_worksheet("vscore_t") = vscore_t
        panel_setup_worksheet("vscore_b") = vscore_b
        panel_setup_worksheet("vscore_l") = vscore_l
        panel_setup_worksheet("vscore_r") = vscore_r
        panel_setup_worksheet("bd_x_neg") = bd_x_neg
        panel_setup_worksheet("bd_y_neg") = bd_y_neg
        panel_setup_worksheet("bd_x_pos") = bd_x_pos
        panel_setup_worksheet("bd_y_pos") = bd_y_pos
        panel_setup_worksheet("all_x") = all_x
        panel_setup_worksheet("all_y") = all_y
        panel_setup_worksheet("space_l") = space_l
        panel_setup_worksheet("space_r") = space_r
        panel_setup_worksheet("space_t") = space_t
        panel_setup_worksheet("space_b") = space_b
        panel_setup_worksheet("array_bd_spacing_x") = array_bd_spacing_x
        panel_setup_worksheet("array_bd_spacing_y") = array_bd_spacing_y
        find_panel_setup_worksheet_file()
        sb.Length = 0
        ' Every entry is written, including keys set elsewhere. The indexer overwrites, so each
        ' key appears only once.
        For Each keyvaluepair As KeyValuePair(Of String, String) In panel_setup_worksheet
            sb.AppendLine(keyvaluepair.Key & vbTab & keyvaluepair.Value)
        Next
        save_file(sb.ToString, "", panel_setup_worksheet_path)
    End Sub

    Public Sub save_setup_panel_form()
        Dim sb As New Text.StringBuilder
        panel_setup_form("panel_x") = panel_x
        panel_setup_form("panel_y") = panel_y
        panel_setup_form("panel_border_t") = panel_border_t
        panel_setup_form("panel_border_b") = panel_border_b
        panel_setup_form("panel_border_l") = panel_border_l
        panel_setup_form("panel_border_r") = panel_border_r
        panel_setup_form("array_max_x") = array_max_x
        panel_setup_form("array_max_y") = array_max_y
        panel_setup_form("array_spacing_x") = array_spacing_x
        panel_setup_form("array_spacing_y") = array_spacing_y
        panel_setup_form("array_border_t") = array_border_t
        panel_setup_form("array_border_b") = array_border_b
        panel_setup_form("array_border_l") = array_border_l
        panel_setup_form("array_border_r") = array_border_r
        find_panel_setup_form_file(1)
        sb.Length = 0
        ' The file layout is a header line, "<parameters>", one key-tab-value line per entry, then
        ' "</parameters>".
        sb.Append(panel_setup_file_header & ControlChars.NewLine)
        sb.AppendLine("<parameters>")
        For Each keyvaluepair As KeyValuePair(Of String, String) In panel_setup_form
            sb.AppendLine(keyvaluepair.Key & vbTab & keyvaluepair.Value)
        Next
        sb.AppendLine("</parameters>")
        save_file(sb.ToString, "", panel_setup_file_path)
    End Sub

    Public Sub load_panel_data()
        Dim mylist As New ArrayList
        ' Cleared first, so a reload replaces the data instead of merging with it.
        panel_data.Clear()
        mylist = read_file(panel_data_path)
        For i = 0 To mylist.Count - 1
            Dim currentLine_vals() As String = Split(mylist.Item(i), vbTab)
            ' Lines without a tab are skipped and fields after the second are ignored. A repeated
            ' key makes Add throw, which leaves the earlier lines loaded.
            If UBound(currentLine_vals) > 0 Then panel_data.Add(currentLine_vals(0), currentLine_vals(1))
        Next
    End Sub
    Public panel_setup As New ArrayList

    ''' <summary>
    ''' Straight-line distance. Example: (0, 0) to (3, 4) gives 5.
    ''' </summary>
    Public Function get_distance(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        Dim xd As Double = Math.Abs(x2 - x1)
        Dim yd As Double = Math.Abs(y2 - y1)
        Dim d As Double = (xd ^ 2 + yd ^ 2) ^ 0.5
        Return d
    End Function

    ''' <summary>
    ''' Draws i horizontal score lines, one at the top of each board row. They are spaced by one
    ''' board height plus the gap between boards. Example: array_border_b 5, overhang_b_width 2,
    ''' all_y 40, array_bd_spacing_y 3 and i = 3 give y = 47, 90, 133. n is reused as a loop index,
    ''' which changes only the local copy.
    ''' </summary>
    Public Sub do_top_vscore_array(g As Graphics, n As Integer, i As Integer, w As Double)
        Dim xs, ys, xe As Double
        Dim thispen As Pen
        Dim j As Integer
        Dim test_list As New ArrayList
        test_list.Clear()
        thispen = New Pen(System.Drawing.Color.Green, w)
        thispen.DashPattern = dashValues
        ' A checked "_f" box runs the line across the full array width. Otherwise the line stops
        ' at the borders and overhangs.
        If frm_setup_panel_options.chk_vscore_t_f.Checked Then
            xs = 0
            xe = array_width
            ys = array_border_b + overhang_b_width + all_y
        Else
            xs = array_border_l + overhang_l_width
            xe = array_width - array_border_r - overhang_r_width
            ys = array_border_b + overhang_b_width + all_y
        End If
        For j = 1 To i
            ' The record is "v_score", xs, ys, xe, ye separated by tabs, rounded by CInt (halves
            ' go to the even number).
            test_list.Add("v_score" & vbTab & CInt(xs) & vbTab & CInt(ys) & vbTab & CInt(xe) & vbTab & CInt(ys))
            g.DrawLine(thispen, CSng(xs), CSng(ys), CSng(xe), CSng(ys))
            ys = ys + array_bd_spacing_y + all_y
        Next
        ' Lines go into panel_setup only while array_ct is at most 1. Every array is drawn, but
        ' the saved list holds one array's lines.
        If array_ct <= 1 Then
            For n = 0 To test_list.Count - 1
                panel_setup.Add(test_list.Item(n))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Same spacing as the top lines but starting at the lower board edge, so each line sits all_y
    ''' below its matching top line. Example: the values above give y = 7, 50, 93.
    ''' </summary>
    Public Sub do_bottom_vscore_array(g As Graphics, n As Integer, i As Integer, w As Double)
        Dim xs, ys, xe As Double
        Dim thispen As Pen
        Dim j As Integer
        Dim test_list As New ArrayList
        test_list.Clear()
        thispen = New Pen(System.Drawing.Color.Green, w)
        thispen.DashPattern = dashValues
        If frm_setup_panel_options.chk_vscore_b_f.Checked Then
            xs = 0
            xe = array_width
            ys = array_border_b + overhang_b_width
        Else
            xs = array_border_l + overhang_l_width
            xe = array_width - array_border_r - overhang_r_width
            ys = array_border_b + overhang_b_width
        End If
        For j = 1 To i
            test_list.Add("v_score" & vbTab & CInt(xs) & vbTab & CInt(ys) & vbTab & CInt(xe) & vbTab & CInt(ys))
            g.DrawLine(thispen, CSng(xs), CSng(ys), CSng(xe), CSng(ys))
            ys = ys + array_bd_spacing_y + all_y
        Next
        If array_ct <= 1 Then
            For n = 0 To test_list.Count - 1
                panel_setup.Add(test_list.Item(n))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Draws n vertical lines at each board column's left edge, stepping by all_x +
    ''' array_bd_spacing_x.
    ''' </summary>
    Public Sub do_left_vscore_array(g As Graphics, n As Integer, i As Integer, w As Double)
        Dim xs, ys, ye As Double
        Dim thispen As Pen
        Dim j As Integer
        Dim test_list As New ArrayList
        test_list.Clear()
        thispen = New Pen(System.Drawing.Color.Green, w)
        thispen.DashPattern = dashValues
        If frm_setup_panel_options.chk_vscore_l_f.Checked Then
            xs = array_border_l + overhang_l_width
            ys = 0
            ye = array_height
        Else
            xs = array_border_l + overhang_l_width
            ys = array_border_b + overhang_b_width
            ye = array_height - array_border_t - overhang_t_width
        End If
        For j = 1 To n
            test_list.Add("v_score" & vbTab & CInt(xs) & vbTab & CInt(ys) & vbTab & CInt(xs) & vbTab & CInt(ye))
            g.DrawLine(thispen, CSng(xs), CSng(ys), CSng(xs), CSng(ye))
            xs = xs + array_bd_spacing_x + all_x
        Next
        If array_ct <= 1 Then
            For n = 0 To test_list.Count - 1
                panel_setup.Add(test_list.Item(n))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Starts all_x to the right of the left lines, at each board's right edge.
    ''' </summary>
    Public Sub do_right_vscore_array(g As Graphics, n As Integer, i As Integer, w As Double)
        Dim xs, ys, ye As Double
        Dim thispen As Pen
        Dim j As Integer
        Dim test_list As New ArrayList
        test_list.Clear()
        thispen = New Pen(System.Drawing.Color.Green, w)
        thispen.DashPattern = dashValues
        If frm_setup_panel_options.chk_vscore_r_f.Checked Then
            xs = array_border_l + overhang_l_width + all_x
            ys = 0
            ye = array_height
        Else
            xs = array_border_l + overhang_l_width + all_x
            ys = array_border_b + overhang_b_width
            ye = array_height - array_border_t - overhang_t_width
        End If
        For j = 1 To n
            test_list.Add("v_score" & vbTab & CInt(xs) & vbTab & CInt(ys) & vbTab & CInt(xs) & vbTab & CInt(ye))
            g.DrawLine(thispen, CSng(xs), CSng(ys), CSng(xs), CSng(ye))
            xs = xs + array_bd_spacing_x + all_x
        Next
        If array_ct <= 1 Then
            For n = 0 To test_list.Count - 1
                panel_setup.Add(test_list.Item(n))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Draws a single line along the array's top border and records it in the same format.
    ''' </summary>
    Public Sub do_top_vscore_array_border(g As Graphics, w As Double)
        Dim xs, ys, xe As Double
        Dim thispen As Pen
        Dim i As Integer
        Dim test_list As New ArrayList
        thispen = New Pen(System.Drawing.Color.Green, w)
        thispen.DashPattern = dashValues
        If frm_setup_panel_options.chk_vscore_array_t_f.Checked Then
            xs = 0
            xe = array_width
            ys = array_height - array_border_t - overhang_t_width
        Else
            xs = array_border_l + overhang_l_width
            xe = array_width - array_border_r - overhang_r_width
            ys = array_height - array_border_t - overhang_t_width
        End If
        test_list.Add("v_score" & vbTab & CInt(xs) & vbTab & CInt(ys) & vbTab & CInt(xe) & vbTab & CInt(ys))
        g.DrawLine(thispen, CSng(xs), CSng(ys), CSng(xe), CSng(ys))
        If array_ct <= 1 Then
            For i = 0 To test_list.Count - 1
                panel_setup.Add(test_list.Item(i))
            Next
        End If
    End Sub
    Public Sub do_bottom_vscore_array_border(g As Graphics, w As Double)
        Dim xs, ys, xe As Double
        Dim thispen As Pen
        Dim i As Integer
        Dim test_list As New ArrayList

        thispen = New Pen(System.Drawing.Color.Green, w)
        thispen.DashPattern = dashValues
        If frm_setup_panel_options.chk_vscore_array_b_f.Checked Then
            xs = 0
            xe = array_width
            ys = array_border_b + overhang_b_width
        Else
            xs = array_border_l + overhang_l_width
            xe = array_width - array_border_r - overhang_r_width
            ys = array_border_b + overhang_b_width
        End If
        test_list.Add("v_score" & vbTab & CInt(xs) & vbTab & CInt(ys) & vbTab & CInt(xe) & vbTab & CInt(ys))
        g.DrawLine(thispen, CSng(xs), CSng(ys), CSng(xe), CSng(ys))
        If array_ct <= 1 Then
            For i = 0 To test_list.Count - 1
                panel_setup.Add(test_list.Item(i))
            Next
        End If
    End Sub
    Public Sub do_left_vscore_array_border(g As Graphics, w As Double)
        Dim xs, ys, ye As Double
        Dim thispen As Pen
        Dim i As Integer
        Dim test_list As New ArrayList

        thispen = New Pen(System.Drawing.Color.Green, w)
        thispen.DashPattern = dashValues
        If frm_setup_panel_options.chk_vscore_array_l_f.Checked Then
            xs = array_border_l + overhang_l_width
            ys = 0
            ye = array_height
        Else
            xs = array_border_l + overhang_l_width
            ys = array_border_b + overhang_b_width
            ye = array_height - array_border_t - overhang_t_width
        End If
        test_list.Add("v_score" & vbTab & CInt(xs) & vbTab & CInt(ys) & vbTab & CInt(xs) & vbTab & CInt(ye))
        g.DrawLine(thispen, CSng(xs), CSng(ys), CSng(xs), CSng(ye))
        If array_ct <= 1 Then
            For i = 0 To test_list.Count - 1
                panel_setup.Add(test_list.Item(i))
            Next
        End If
    End Sub
    Public Sub do_right_vscore_array_border(g As Graphics, w As Double)
        Dim xs, ys, ye As Double
        Dim thispen As Pen
        Dim i As Integer
        Dim test_list As New ArrayList

        thispen = New Pen(System.Drawing.Color.Green, w)
        thispen.DashPattern = dashValues
        If frm_setup_panel_options.chk_vscore_array_r_f.Checked Then
            xs = array_width - array_border_r - overhang_r_width
            ys = 0
            ye = array_height
        Else
            xs = array_width - array_border_r - overhang_r_width
            ys = array_border_b + overhang_b_width
            ye = array_height - array_border_t - overhang_t_width
        End If
        test_list.Add("v_score" & vbTab & CInt(xs) & vbTab & CInt(ys) & vbTab & CInt(xs) & vbTab & CInt(ye))
        g.DrawLine(thispen, CSng(xs), CSng(ys), CSng(xs), CSng(ye))
        If array_ct <= 1 Then
            For i = 0 To test_list.Count - 1
                panel_setup.Add(test_list.Item(i))
            Next
        End If
    End Sub
    Public Sub do_top_vscore_bd(g As Graphics)
        Dim xs, ys, xe As Double
        Dim bd_ots As BoardOutline
        Dim bd_exts As Extrema
        Dim thispen As Pen
        ' With the Graphics scaled by f, 3 / f keeps the stroke 3 units wide on screen.
        thispen = New Pen(System.Drawing.Color.Green, 3 / f)
        thispen.DashPattern = dashValues
        bd_ots = pcbdoc.BoardOutline
        bd_exts = bd_ots.Extrema
        xs = bd_x_neg
        xe = bd_x_pos
        ys = bd_y_pos
        g.DrawLine(thispen, CSng(xs), CSng(ys), CSng(xe), CSng(ys))
    End Sub
    Public Sub do_bottom_vscore_bd(g As Graphics)
        Dim xs, ys, xe As Double
        Dim bd_ots As BoardOutline
        Dim bd_exts As Extrema
        Dim thispen As Pen
        thispen = New Pen(System.Drawing.Color.Green, 3 / f)
        thispen.DashPattern = dashValues
        bd_ots = pcbdoc.BoardOutline
        bd_exts = bd_ots.Extrema
        xs = bd_x_neg
        xe = bd_x_pos
        ys = bd_y_neg
        g.DrawLine(thispen, CSng(xs), CSng(ys), CSng(xe), CSng(ys))
    End Sub
    Public Sub do_left_vscore_bd(g As Graphics)
        Dim xs, ys, ye As Double
        Dim bd_ots As BoardOutline
        Dim bd_exts As Extrema
        Dim thispen As Pen
        thispen = New Pen(System.Drawing.Color.Green, 3 / f)
        thispen.DashPattern = dashValues
        bd_ots = pcbdoc.BoardOutline
        bd_exts = bd_ots.Extrema
        xs = bd_x_neg
        ' Unlike the other board lines, this one takes its Y span from the board outline extrema
        ' in the design's current units.
        ys = bd_exts.MinY(EPcbUnit.epcbUnitCurrent)
        ye = bd_exts.MaxY(EPcbUnit.epcbUnitCurrent)
        g.DrawLine(thispen, CSng(xs), CSng(ys), CSng(xs), CSng(ye))
    End Sub
    Public Sub do_right_vscore_bd(g As Graphics)
        Dim xs, ys, ye As Double
        Dim bd_ots As BoardOutline
        Dim bd_exts As Extrema
        Dim thispen As Pen
        thispen = New Pen(System.Drawing.Color.Green, 3 / f)
        thispen.DashPattern = dashValues
        bd_ots = pcbdoc.BoardOutline
        bd_exts = bd_ots.Extrema
        ys = bd_y_neg
        xs = bd_x_pos
        ye = bd_y_pos
        g.DrawLine(thispen, CSng(xs), CSng(ys), CSng(xs), CSng(ye))
    End Sub
    ''' <summary>
    ''' Each value matches the System.Drawing.Drawing2D.LineCap member of the same name. The caps
    ''' are assigned from this enum by number, so the two must stay in step.
    ''' </summary>
    Public Enum line_end_condtion
        Flat
        Square
        Round
        Triangle
        Anchor_Mask = &HF0
        Arrow_Anchor = &H14
        Custom = &HFF
        Diamond_Anchor = &H13
        No_Anchor = &H10
        Round_Anchor = &H12
        Square_Anchor = &H11
    End Enum
    Public Sub draw_path_from_pointsarray_1(ptary As Object, color As System.Drawing.Color, wi As Single, sf As Double, g As Graphics)
        Dim gp As New Drawing2D.GraphicsPath
        Dim sx, sy, ex, ey, cix, ciy As Double
        Dim x, y, width, height As Integer
        Dim sa, ea As Single
        Dim bounds As Rectangle
        Dim thispen As Pen
        ' The matrix scales only the pen, so sf changes the stroke width, not the geometry.
        Dim mx As New Drawing2D.Matrix(sf, 0, 0, sf, 0, 0)
        If ptary Is Nothing Then Exit Sub
        thispen = New Pen(color, wi)
        thispen.Transform = mx
        For n = 0 To UBound(ptary, 2) - 1
            ' Each column of ptary is one vertex: row 0 is x, row 1 is y and row 2 is a flag. A
            ' zero flag on the next column means a straight segment to that column. A non-zero
            ' flag makes that column the arc centre and the column after it the arc end.
            If ptary(2, n + 1) = 0 Then
                gp.AddLine(CInt(ptary(0, n)), CInt(ptary(1, n)), CInt(ptary(0, n + 1)), CInt(ptary(1, n + 1)))
            Else
                sx = ptary(0, n)
                sy = ptary(1, n)
                ex = ptary(0, n + 1)
                ey = ptary(1, n + 1)
                cix = ptary(0, n + 2)
                ciy = ptary(1, n + 2)
                ' Both angles are measured around the centre (ex, ey). The radius is the distance
                ' from the start point to the centre, so the end point sets only the end angle.
                sa = get_angle(ex, ey, sx, sy)
                ea = get_angle(ex, ey, cix, ciy)
                width = get_distance(sx, sy, ex, ey)
                ' Bounds is the square around the circle. It is held in Integer, so the radius and
                ' corner are rounded to whole units. Example: centre (10, 10) and start (13, 14)
                ' give radius 5 and bounds (5, 5, 10, 10).
                x = ex - width
                y = ey - width
                width = width * 2
                height = width
                bounds = New Rectangle(x, y, width, height)
                ' A negative flag sweeps with positive angles (clockwise on screen) and a positive
                ' flag with negative ones. Example: sa = 300 and ea = 30 give a sweep of 90 here.
                If ptary(2, n + 1) < 0 Then
                    ' 0 and 360 name the same direction. With this mapping, equal start and end
                    ' angles always give a full 360 degree sweep.
                    If ea = 0 Then
                        ea = 360
                    End If
                    If sa = 360 Then
                        sa = 0
                    End If
                    If ea > sa Then
                        ea = ea - sa
                    Else
                        ea = 360 - (sa - ea)
                    End If
                    gp.AddArc(bounds, sa, ea)
                Else
                    ' The sweep ends between -360 and 0. Example: sa = 90, ea = 0 gives -90, and
                    ' sa = 30, ea = 90 gives 60, which becomes -300. Equal angles of 0 or 360 give
                    ' a full -360 circle, and any other equal angles give a zero sweep.
                    If sa = 0 Then
                        sa = 360
                    End If
                    If ea = 360 Then
                        ea = 0
                    End If
                    ea = ea - sa
                    If ea > 0 Then ea = ea - 360
                    gp.AddArc(bounds, sa, ea)
                End If
                ' This step plus the For step skips the centre column, so the next segment starts
                ' at the arc's end point. An arc flag on the last column pushes n + 2 past the end
                ' of the array.
                n = n + 1
            End If
        Next
        thispen.LineJoin = Drawing2D.LineJoin.Round
        g.DrawPath(thispen, gp)
        thispen = Nothing
    End Sub
    Public Sub draw_path_from_pointsarray_2(ptary As Object, color As System.Drawing.Color, wi As Single, g As Graphics, line_end As line_end_condtion)
        If ptary Is Nothing Then
            Debug.Print("ptary is nothing, so we're exiting draw_path_from_pointsarray.")
            Exit Sub
        End If
        Dim gp As New Drawing2D.GraphicsPath
        Dim sx, sy, ex, ey, cix, ciy As Double
        Dim x, y, width, height As Double
        Dim sa, ea As Single
        Dim bounds As Rectangle
        Dim thispen As Pen = New Pen(color, wi)
        ' DarkGreen paths are drawn dashed and all other colours solid.
        If color = System.Drawing.Color.DarkGreen Then thispen.DashPattern = dashValues
        ' An exception while building the path ends the loop. Segments added before it are still
        ' drawn.
        Try
            For n = 0 To UBound(ptary, 2) - 1
                If ptary(2, n + 1) = 0 Then
                    ' Coordinates are multiplied by f before the Integer conversion so fractional
                    ' units survive. The ScaleTransform around DrawPath divides them back.
                    gp.AddLine(CInt(ptary(0, n) * f), CInt(ptary(1, n) * f), CInt(ptary(0, n + 1) * f), CInt(ptary(1, n + 1) * f))
                Else
                    sx = ptary(0, n)
                    sy = ptary(1, n)
                    ex = ptary(0, n + 1)
                    ey = ptary(1, n + 1)
                    cix = ptary(0, n + 2)
                    ciy = ptary(1, n + 2)
                    sa = get_angle(ex, ey, sx, sy)
                    ea = get_angle(ex, ey, cix, ciy)
                    width = get_distance(sx, sy, ex, ey)
                    x = ex - width
                    y = ey - width
                    width = width * 2
                    height = width
                    ' Rectangle takes Integers, so the bounds are scaled by f first for the same
                    ' reason.
                    bounds = New Rectangle(x * f, y * f, width * f, height * f)
                    If ptary(2, n + 1) < 0 Then
                        ' In this variant, equal start and end angles draw a full circle for
                        ' either flag sign.
                        If sa = ea Then
                            gp.AddEllipse(bounds)
                        Else
                            If ea = 0 Then
                                ea = 360
                            End If
                            If sa = 360 Then
                                sa = 0
                            End If
                            If ea > sa Then
                                ea = ea - sa
                            Else
                                ea = 360 - (sa - ea)
                            End If
                            gp.AddArc(bounds, sa, ea)
                        End If
                    Else
                        If sa = ea Then
                            gp.AddEllipse(bounds)
                        Else
                            If sa = 0 Then
                                sa = 360
                            End If
                            If ea = 360 Then
                                ea = 0
                            End If
                            ea = ea - sa
                            If ea > 0 Then ea = ea - 360
                            gp.AddArc(bounds, sa, ea)
                        End If
                    End If
                    n = n + 1
                End If
            Next
        Catch ex1 As Exception
        End Try
        thispen.LineJoin = Drawing2D.LineJoin.Round
        ' The enum is assigned to the caps by its numeric value.
        thispen.EndCap = line_end
        thispen.StartCap = line_end
        ' The 1/f scale also shrinks the pen, so the stroke is wi / f wide in the caller's units.
        ' The second call restores the caller's transform. f must not be zero.
        g.ScaleTransform(1 / f, 1 / f)
        g.DrawPath(thispen, gp)
        g.ScaleTransform(f, f)
        thispen = Nothing
    End Sub
    Public Sub draw_path_from_pointsarray_3(ptary As Object, color As System.Drawing.Color, wi As Single, sf As Double, g As Graphics)
        Dim gp As New Drawing2D.GraphicsPath
        Dim sx, sy, ex, ey, cix, ciy As Decimal
        Dim x, y, width, height As Integer
        Dim sa, ea As Single
        Dim bounds As Rectangle
        Dim thispen As Pen
        Dim thisbrush As Brush
        Dim mx As New Drawing2D.Matrix(sf, 0, 0, sf, 0, 0)
        thisbrush = New SolidBrush(color)
        thispen = New Pen(color, wi / f)
        thispen.Transform = mx
        ' ptary must not be Nothing, because UBound throws on it.
        For n = 0 To UBound(ptary, 2) - 1
            If ptary(2, n + 1) = 0 Then
                sx = ptary(0, n)
                sy = ptary(1, n)
                cix = ptary(0, n + 1)
                ciy = ptary(1, n + 1)
                gp.AddLine(CInt(sx), CInt(sy), CInt(cix), CInt(ciy))
            Else
                sx = ptary(0, n)
                sy = ptary(1, n)
                ex = ptary(0, n + 1)
                ey = ptary(1, n + 1)
                cix = ptary(0, n + 2)
                ciy = ptary(1, n + 2)
                sa = get_angle(ex, ey, sx, sy)
                ea = get_angle(ex, ey, cix, ciy)
                width = get_distance(sx, sy, ex, ey)
                x = ex - width
                y = ey - width
                width = width * 2
                height = width
                bounds = New Rectangle(x, y, width, height)
                If ptary(2, n + 1) < 0 Then
                    If ea = 0 Then
                        ea = 360
                    End If
                    If sa = 360 Then
                        sa = 0
                    End If
                    If ea > sa Then
                        ea = ea - sa
                    Else
                        ea = 360 - (sa - ea)
                    End If
                    gp.AddArc(bounds, sa, ea)
                Else
                    If sa = 0 Then
                        sa = 360
                    End If
                    If ea = 360 Then
                        ea = 0
                    End If
                    ea = ea - sa
                    If ea > 0 Then ea = ea - 360
                    gp.AddArc(bounds, sa, ea)
                End If
                n = n + 1
            End If
        Next
        thispen.LineJoin = Drawing2D.LineJoin.Round
        ' FillPath closes open figures, so an open outline is filled as if its ends were joined.
        g.FillPath(thisbrush, gp)
        thispen = Nothing
    End Sub
    ''' <summary>
    ''' Builds the same path as the other variants in unscaled Integer coordinates and leaves
    ''' drawing to the caller. ptary must not be Nothing.
    ''' </summary>
    Public Function draw_path_from_pointsarray_4(ptary As Object, color As System.Drawing.Color, wi As Single, sf As Double, g As Graphics) As Drawing2D.GraphicsPath
        Dim gp As New Drawing2D.GraphicsPath
        Dim sx, sy, ex, ey, cix, ciy As Decimal
        Dim x, y, width, height As Integer
        Dim sa, ea As Single
        Dim bounds As Rectangle
        For n = 0 To UBound(ptary, 2) - 1
            If ptary(2, n + 1) = 0 Then
                sx = ptary(0, n)
                sy = ptary(1, n)
                cix = ptary(0, n + 1)
                ciy = ptary(1, n + 1)
                gp.AddLine(CInt(sx), CInt(sy), CInt(cix), CInt(ciy))
            Else
                sx = ptary(0, n)
                sy = ptary(1, n)
                ex = ptary(0, n + 1)
                ey = ptary(1, n + 1)
                cix = ptary(0, n + 2)
                ciy = ptary(1, n + 2)
                sa = get_angle(ex, ey, sx, sy)
                ea = get_angle(ex, ey, cix, ciy)
                width = get_distance(sx, sy, ex, ey)
                x = ex - width
                y = ey - width
                width = width * 2
                height = width
                bounds = New Rectangle(x, y, width, height)
                If ptary(2, n + 1) < 0 Then
                    If ea = 0 Then
                        ea = 360
                    End If
                    If sa = 360 Then
                        sa = 0
                    End If
                    If ea > sa Then
                        ea = ea - sa
                    Else
                        ea = 360 - (sa - ea)
                    End If
                    gp.AddArc(bounds, sa, ea)
                Else
                    If sa = 0 Then
                        sa = 360
                    End If
                    If ea = 360 Then
                        ea = 0
                    End If
                    ea = ea - sa
                    If ea > 0 Then ea = ea - 360
                    gp.AddArc(bounds, sa, ea)
                End If

                n = n + 1
            End If

        Next
        Return gp
    End Function
    Public pnl_orig_to_bd_orig_x, pnl_orig_to_bd_orig_y As Double
    Public bd_orient As Integer
    Public minval, checkdist As Double

    Public panel_image_path As String
    Public panel_parameter_path As String
    Public panel_data_path As String
    Public output_variants_complete As Boolean
    Public panel_data As New Dictionary(Of String, String)
    Public m_PanStartPoint As Point = Nothing
    Public worksheet_load_complete As Boolean
End Module
