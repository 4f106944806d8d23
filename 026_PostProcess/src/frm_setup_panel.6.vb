#Region "Imports"

Option Explicit On 

Imports System
Imports Gerber
Imports System.DirectoryServices.ActiveDirectory

#End Region

Partial Public Class frm_setup_panel
    Inherits System.Windows.Forms.Form

#Region "Global variables and objects"

#End Region

    Public Sub draw_panel_view()

        Dim max_key As String
        Dim m, n, test_arr_cols, test_arr_rows, test_arr_cols_1, test_arr_rows_1, arr_col, arr_row, brd_col As Integer
        Dim test_array() As Integer
        Dim test_array_1() As Integer
        Dim c_fractions() As String
        Dim lvitem As ListViewItem = Nothing
        Dim ctr As Integer
        Dim hc As Object
        Dim item As String
        Dim array_x, array_y As Double
        Dim deg As Integer
        Dim sel_rot_x, sel_rot_y As Double
        Dim rot_x, rot_y, tell_me_x, tell_me_y As Double

        Dim arr_test() As Double
        Dim xg() As String

        Dim my_col As Color = Color.Red
        Dim my_col2 As Color = Color.Peru
        Dim my_col3 As Color = Color.Blue
        Dim my_col4 As Color = Color.DarkGreen

        Dim pen2 As System.Drawing.Pen
        Dim pen3 As System.Drawing.Pen
        Dim pen4 As System.Drawing.Pen

        ' max_str holds an arrays key and "0" or "90", separated by a tab. Any other angle leaves
        ' sel_rot_x and sel_rot_y at 0.
        xg = Split(max_str, Chr(9))
        arr_test = arrays.Item(xg(0))
        If xg(1) = "0" Then
            sel_rot_x = arr_test(0)
            sel_rot_y = arr_test(1)
        ElseIf xg(1) = "90" Then
            sel_rot_x = arr_test(1)
            sel_rot_y = arr_test(0)
        End If


        If can_change_f = True Then
            Debug.Print("changing f in draw_panel_view")
            If panel_x > panel_y Then
                ' This fits the longer panel side into the view. Example: panel_x 20 and width 600
                ' give f = 500 / 20 = 25 pixels per unit.
                f = 1.0 / (panel_x / (pnl_panel_view.Width - 100))
            Else
                f = 1.0 / (panel_y / (pnl_panel_view.Height - 20))
            End If
        End If

        hc = pnl_panel_view.Handle
        Dim g As Graphics = Graphics.FromHwnd(hc)
        Dim sg As Graphics = Graphics.FromHwnd(hc)
        Dim sg_2 As Graphics = Graphics.FromHwnd(hc)
        Debug.Print("xfrm_y is: " & xfrm_y)
        g.TranslateTransform(xfrm_x, xfrm_y)
        sg.TranslateTransform(xfrm_x, xfrm_y)
        sg_2.TranslateTransform(xfrm_x, xfrm_y)

        g.Clear(Color.White)

        Dim pen1 As New System.Drawing.Pen(System.Drawing.Color.Red, 1)
        pen2 = New System.Drawing.Pen(System.Drawing.Color.Green, 10)
        pen3 = New System.Drawing.Pen(System.Drawing.Color.Peru, 5)

        Dim rect1 As New Rectangle


        ' This flips Y so panel units grow upward. The translate is in scaled units, so -Height *
        ' 0.99 / f lands the origin at 99% of the panel height in pixels.
        g.ScaleTransform(f, -(f))
        g.TranslateTransform(500, -1 / f * pnl_panel_view.Height * 0.99)

        rect1 = New Rectangle(0, 0, CInt(Int(panel_x)), CInt(Int(panel_y)))

        g.DrawRectangle(pen1, rect1)

        rect1 = New Rectangle(CInt(panel_border_l), CInt(panel_border_b), CInt(panel_x1), CInt(panel_y1))

        g.DrawRectangle(pen1, rect1)

        ' This takes the first selected item. With no selection it gives up after 50 tries,
        ' leaving only the panel outlines drawn.
        ctr = 0
        Do
            For Each lvitem In lst_array_options.SelectedItems
                Exit For
            Next
            If lvitem IsNot Nothing Then Exit Do
            ctr += 1
            If ctr = 50 Then Exit Sub
        Loop

        item = lvitem.SubItems(0).Text

        ' The item text starts with "MxN" and a comma, e.g. "2X3, 90°" gives key "2X3". InStr is
        ' 1-based, hence the -1. Text without a comma makes the length -1 and Substring throws.
        item = item.Substring(0, InStr(item, ",") - 1)

        max_key = item

        c_fractions = Split(max_key, "X")

        m = CInt(c_fractions(0))
        n = CInt(c_fractions(1))

        Dim arr_ray As Double()
        arr_ray = arrays.Item(item)

        array_x = arr_ray(0)
        array_y = arr_ray(1)

        ' Only the module fields are rounded; panel_setup receives the unrounded values.
        mod_panel_public_items.array_width = Math.Round(array_x, 2)
        mod_panel_public_items.array_height = Math.Round(array_y, 2)

        panel_setup.Add("array_width" & vbTab & array_x)
        panel_setup.Add("array_height" & vbTab & array_y)

        item = lvitem.SubItems(0).Text

        ' Because InStr is 1-based, this keeps everything after the comma, e.g. " 90°" becomes
        ' "90".
        item = item.Substring(InStr(item, ","))

        item = item.Replace(" ", "")
        item = item.Replace("°", "")
        deg = CInt(item)

        lbl_array_size.Text = "Array Size:  " & Math.Round(array_x, 3) & "  X  " & Math.Round(array_y, 3)

        pen4 = New System.Drawing.Pen(System.Drawing.Color.Blue, 1)

        ' This works for boards in a panel.
        sg.ScaleTransform(f, -(f))
        sg.TranslateTransform(500, -1 / f * pnl_panel_view.Height * 0.99)

        ' The array and board frames start at the lower-left corner of the usable area inside the
        ' panel border.
        sg.TranslateTransform(panel_border_l, panel_border_b)

        sg_2.ScaleTransform(f, -(f))
        sg_2.TranslateTransform(500, -1 / f * pnl_panel_view.Height * 0.99)
        sg_2.TranslateTransform(panel_border_l, panel_border_b)

        ' The rectangle keeps the unswapped size; for 90 the rotation of sg gives it the swapped
        ' footprint.
        rect1 = New Rectangle(0, 0, CInt(array_x), CInt(array_y))


        Dim bd As MGCPCB.BoardOutline
        Dim geom As MGCPCB.Geometry

        bd = pcbdoc.BoardOutline
        geom = bd.Geometry
        Dim pts As Object
        Dim points_right As Object = Nothing

        pts = geom(MGCPCB.EPcbUnit.epcbUnitCurrent)

        If has_contours = True Then ' get points.
            points_right = get_right_end_contour_panel()
        End If

        ' The names are crossed: y_neg_ctr is an X offset and x_neg_ctr a Y offset. Example:
        ' bd_x_neg -1.5, border 0.25, overhang 0.1 gives 1.85 from the array corner to the board
        ' origin.
        Dim y_neg_ctr As Double = Math.Abs(bd_x_neg) + Math.Abs(array_border_l + overhang_l_width)
        Dim x_neg_ctr As Double = Math.Abs(bd_y_neg) + Math.Abs(array_border_b + overhang_b_width)
        sg_2.TranslateTransform(y_neg_ctr, x_neg_ctr)   'Move drawing to the origin of the board

        bdx = y_neg_ctr
        bdy = x_neg_ctr


        ' Swapped so try_rect and the row and column steps use the rotated footprint.
        If deg = 90 Then
            Dim x_temp As Double
            x_temp = array_x
            array_x = array_y
            array_y = x_temp
        End If

        test_array = try_rect(mod_panel_public_items.panel_x1, mod_panel_public_items.panel_y1, array_x, array_y, mod_panel_public_items.array_spacing_x, mod_panel_public_items.array_spacing_y)

        test_arr_cols = CInt(test_array(0))
        test_arr_rows = CInt(test_array(1))

        ' The fill is tried first in the strip left above the main rows, with the array turned
        ' (width and height swapped). Example: panel_y1 10, array_y 3, spacing 0.5, 2 rows leaves
        ' 10 - 7 = 3.
        test_array_1 = try_rect(mod_panel_public_items.panel_x1, mod_panel_public_items.panel_y1 - ((array_y + mod_panel_public_items.array_spacing_y) * test_arr_rows), array_y, array_x, mod_panel_public_items.array_spacing_y, mod_panel_public_items.array_spacing_x)

        test_arr_cols_1 = test_array_1(0)
        test_arr_rows_1 = test_array_1(1)

        Dim rot_rot_spn_x As Double
        Dim rot_rot_spn_y As Double

        rot_rot_spn_y = (array_y + mod_panel_public_items.array_spacing_y) * test_arr_rows
        rot_rot_spn_x = 0.0

        ' If nothing fits above, the strip to the right of the main columns is tried instead, and
        ' the fill offset becomes horizontal.
        If CInt(test_arr_cols_1 * test_arr_rows_1) = 0 Then
            test_array_1 = try_rect(mod_panel_public_items.panel_x1 - ((array_x + mod_panel_public_items.array_spacing_x) * test_arr_cols), mod_panel_public_items.panel_y1, array_y, array_x, mod_panel_public_items.array_spacing_y, mod_panel_public_items.array_spacing_x)

            test_arr_cols_1 = test_array_1(0)
            test_arr_rows_1 = test_array_1(1)
            rot_rot_spn_y = 0
            rot_rot_spn_x = (array_x + mod_panel_public_items.array_spacing_x) * test_arr_cols
        End If


        ' Both counts are zeroed so the fill loops below neither draw nor shift when only one
        ' count is zero.
        If CInt(test_arr_cols_1 * test_arr_rows_1) = 0 Then
            test_arr_cols_1 = 0
            test_arr_rows_1 = 0

        End If

        ' The array frame is rotated about its own corner, then pulled back into the positive
        ' quadrant by the rotated width. The board frame is rotated about the board origin
        ' instead, so boards turn with their array.
        If deg = 90 Then
            sg.RotateTransform(deg, Drawing2D.MatrixOrder.Prepend)
            sg.TranslateTransform(0, -array_x)

            sg_2.TranslateTransform(-y_neg_ctr, -x_neg_ctr)
            sg_2.RotateTransform(deg, Drawing2D.MatrixOrder.Prepend)
            sg_2.TranslateTransform(y_neg_ctr, x_neg_ctr)
            sg_2.TranslateTransform(0, -array_x)

        End If

        For arr_col = 1 To test_arr_cols
            rot_x = 0.0
            rot_y = 0.0

            For arr_row = 1 To test_arr_rows

                array_ct += 1
                sg.DrawRectangle(pen4, rect1)


                If tooling_holes = True Then draw_tooling_holes(sg, 2)

                If array_fiducials = True Then draw_fiducials(sg, 2)

                If breakaway_holes = True Then draw_breakaway_holes(sg, 4)

                If vscore_t = 1 Then do_top_vscore_array(sg, m, n, 3 / mod_panel_public_items.f)

                If vscore_b = 1 Then do_bottom_vscore_array(sg, m, n, 3 / mod_panel_public_items.f)

                If vscore_l = 1 Then do_left_vscore_array(sg, m, n, 3 / mod_panel_public_items.f)

                If vscore_r = 1 Then do_right_vscore_array(sg, m, n, 3 / mod_panel_public_items.f)

                If vscore_array_t = 1 Then
                    Debug.Print("in vscore_array_t = true")
                    do_top_vscore_array_border(sg, 3 / mod_panel_public_items.f)
                End If

                If vscore_array_b = 1 Then do_bottom_vscore_array_border(sg, 3 / mod_panel_public_items.f)

                If vscore_array_l = 1 Then do_left_vscore_array_border(sg, 3 / mod_panel_public_items.f)

                If vscore_array_r = 1 Then do_right_vscore_array_border(sg, 3 / mod_panel_public_items.f)

                tell_me_x = 0.0
                For brd_col = 1 To m

                    tell_me_y = 0.0

                    For brd_row As Integer = 1 To n

                        draw_path_from_pointsarray_2(pts, my_col, 1, sg_2, line_end_condtion.Round)

                        If has_contours = True Then draw_path_from_pointsarray_2(points_right, my_col2, 3, sg_2, line_end_condtion.Round)

                        If overhang_l = True Then draw_left_part_overhang(sg_2, 2)
                        If overhang_r = True Then draw_right_part_overhang(sg_2, 2)
                        If overhang_t = True Then draw_top_part_overhang(sg_2, 2)
                        If overhang_b = True Then draw_bottom_part_overhang(sg_2, 2)

                        sg_2.TranslateTransform(0, all_y + array_bd_spacing_y)

                        ' Board locations are recorded only while array_bd_ct is at most m * n.
                        ' The count is not reset here, so later arrays add no entries.
                        If array_bd_ct <= m * n Then
                            panel_setup.Add("board_loc" & vbTab & bdx & vbTab & bdy)
                            array_bd_ct += 1
                        End If

                        tell_me_y = tell_me_y + all_y + array_bd_spacing_y

                        bdy = bdy + all_y + array_bd_spacing_y

                    Next
                    ' This undoes the column's vertical board steps, so every board column starts
                    ' at the array's bottom edge.
                    sg_2.TranslateTransform(0, -tell_me_y)

                    sg_2.TranslateTransform(all_x + array_bd_spacing_x, 0)
                    tell_me_x = tell_me_x + all_x + array_bd_spacing_x

                    bdx = bdx + all_x + array_bd_spacing_x
                    ' bdy restarts at the bottom board row for each board column.
                    bdy = x_neg_ctr

                Next

                ' In the frame rotated by 90, the next row lies along +X. The board frame also
                ' undoes its horizontal board steps here.
                If deg = 90 Then
                    sg.TranslateTransform(array_y + mod_panel_public_items.array_spacing_y, 0)  'New location for next rectangle
                    rot_x = rot_x + array_y + mod_panel_public_items.array_spacing_y

                    sg_2.TranslateTransform(array_y + mod_panel_public_items.array_spacing_y, 0)  'New location for next rectangle

                    sg_2.TranslateTransform(-tell_me_x, 0)
                Else
                    sg.TranslateTransform(0, array_y + mod_panel_public_items.array_spacing_y)
                    rot_y += array_y + mod_panel_public_items.array_spacing_y

                    sg_2.TranslateTransform(0, array_y + mod_panel_public_items.array_spacing_y)
                    sg_2.TranslateTransform(-tell_me_x, 0)
                End If

            Next

            ' For 90 the next column lies along -Y in the rotated frame.
            If deg = 90 Then
                sg.TranslateTransform(-rot_x, 0)

                sg.TranslateTransform(0, -1 * (array_x + mod_panel_public_items.array_spacing_x))   'New location for next rectangle
                rot_y += -1 * (array_x + mod_panel_public_items.array_spacing_x)

                sg_2.TranslateTransform(0, -1 * (array_x + mod_panel_public_items.array_spacing_x))   'New location for next rectangle
                sg_2.TranslateTransform(-rot_x, 0)
            Else
                sg.TranslateTransform(0, -rot_y)
                sg.TranslateTransform(array_x + mod_panel_public_items.array_spacing_x, 0)
                rot_x = rot_x + array_x + mod_panel_public_items.array_spacing_x

                sg_2.TranslateTransform(0, -rot_y)
                sg_2.TranslateTransform(array_x + mod_panel_public_items.array_spacing_x, 0)

            End If

        Next

        ' The main grid is undone here. rot_x was reset for each column, so it ends as one column
        ' pitch; times test_arr_cols it spans every column. The frame is then turned the other way
        ' so the fill arrays lie rotated against the main block.
        If deg = 0 Then
            sg.TranslateTransform(-rot_x * test_arr_cols, 0)
            sg.RotateTransform(90, Drawing2D.MatrixOrder.Prepend)
            sg.TranslateTransform(0, -array_y)

            ' In the frame turned by 90, the first offset moves up past the main rows and the
            ' second moves right past the main columns; only one of them is non-zero.
            sg.TranslateTransform(rot_rot_spn_y, -rot_rot_spn_x)

            sg_2.TranslateTransform(((-array_x - mod_panel_public_items.array_spacing_x) * test_arr_cols), 0)
            sg_2.TranslateTransform(-y_neg_ctr, -x_neg_ctr)
            sg_2.RotateTransform(90, Drawing2D.MatrixOrder.Prepend)
            sg_2.TranslateTransform(y_neg_ctr, x_neg_ctr)
            sg_2.TranslateTransform(0, -all_y - array_border_t - array_border_b)

            sg_2.TranslateTransform(rot_rot_spn_y, -rot_rot_spn_x)
        Else
            ' rot_y also ends as one column pitch, so times test_arr_cols it undoes all columns
            ' before the -90 turn lays the fill arrays unrotated.
            sg.TranslateTransform(0, -1 * (rot_y * test_arr_cols))
            sg.RotateTransform(-90, Drawing2D.MatrixOrder.Prepend)
            sg.TranslateTransform(-array_x, 0)

            sg.TranslateTransform(rot_rot_spn_x, rot_rot_spn_y)

            sg_2.TranslateTransform(0, ((array_x + mod_panel_public_items.array_spacing_x) * test_arr_cols))
            sg_2.TranslateTransform(0, ((n - 1) * (all_y + array_bd_spacing_y)))
            sg_2.RotateTransform(-90, Drawing2D.MatrixOrder.Prepend)
            sg_2.TranslateTransform(Math.Abs(bd_x_neg) - Math.Abs(bd_y_pos), Math.Abs(bd_y_neg) - Math.Abs(bd_x_neg))
            sg_2.TranslateTransform(rot_rot_spn_x, rot_rot_spn_y)
        End If

        ' Fill arrays are not counted in array_ct and their boards are not recorded.
        For arr_col = 1 To test_arr_rows_1
            rot_x = 0.0
            rot_y = 0.0
            For arr_row = 1 To test_arr_cols_1
                sg.DrawRectangle(pen4, rect1)


                If tooling_holes = True Then draw_tooling_holes(sg, 2)

                If array_fiducials = True Then draw_fiducials(sg, 2)

                If breakaway_holes = True Then draw_breakaway_holes(sg, 4)

                If vscore_t = 1 Then do_top_vscore_array(sg, m, n, 3 / mod_panel_public_items.f)

                If vscore_b = 1 Then do_bottom_vscore_array(sg, m, n, 3 / mod_panel_public_items.f)

                If vscore_l = 1 Then do_left_vscore_array(sg, m, n, 3 / mod_panel_public_items.f)

                If vscore_r = 1 Then do_right_vscore_array(sg, m, n, 3 / mod_panel_public_items.f)

                If vscore_array_t = 1 Then
                    Debug.Print("in vscore_array_t = true")
                    do_top_vscore_array_border(sg, 3 / mod_panel_public_items.f)
                End If

                If vscore_array_b = 1 Then do_bottom_vscore_array_border(sg, 3 / mod_panel_public_items.f)

                If vscore_array_l = 1 Then do_left_vscore_array_border(sg, 3 / mod_panel_public_items.f)

                If vscore_array_r = 1 Then do_right_vscore_array_border(sg, 3 / mod_panel_public_items.f)

                tell_me_x = 0.0

                For brd_col = 1 To m

                    tell_me_y = 0.0

                    For brd_row As Integer = 1 To n

                        draw_path_from_pointsarray_2(pts, my_col, 1, sg_2, line_end_condtion.Round)

                        If has_contours = True Then draw_path_from_pointsarray_2(points_right, my_col2, 3, sg_2, line_end_condtion.Round)

                        If overhang_l = True Then draw_left_part_overhang(sg_2, 2)
                        If overhang_r = True Then draw_right_part_overhang(sg_2, 2)
                        If overhang_t = True Then draw_top_part_overhang(sg_2, 2)
                        If overhang_b = True Then draw_bottom_part_overhang(sg_2, 2)

                        ' For deg 0 the fill frame is turned by 90, so board rows step along -Y to
                        ' stay inside the array.
                        If deg = 0 Then
                            sg_2.TranslateTransform(0, -all_y - array_bd_spacing_y)
                            tell_me_y = tell_me_y - all_y - array_bd_spacing_y
                        Else
                            sg_2.TranslateTransform(0, all_y + array_bd_spacing_y)
                            tell_me_y = tell_me_y + all_y + array_bd_spacing_y
                        End If
                    Next
                    sg_2.TranslateTransform(0, -tell_me_y)
                    sg_2.TranslateTransform(all_x + mod_panel_public_items.array_bd_spacing_x, 0)
                    tell_me_x = tell_me_x + all_x + mod_panel_public_items.array_bd_spacing_x
                Next

                If deg = 90 Then
                    sg.TranslateTransform(array_y + mod_panel_public_items.array_spacing_y, 0)  'New location for next rectangle
                    rot_x = rot_x + array_y + mod_panel_public_items.array_spacing_y

                    sg_2.TranslateTransform(array_y + mod_panel_public_items.array_spacing_y, 0)
                    sg_2.TranslateTransform(-tell_me_x, 0)
                Else
                    sg.TranslateTransform(0, -array_y - mod_panel_public_items.array_spacing_y)  'New location for next rectangle
                    rot_y = rot_y - array_y - mod_panel_public_items.array_spacing_y

                    sg_2.TranslateTransform(0, -array_y - mod_panel_public_items.array_spacing_y)
                    sg_2.TranslateTransform(-tell_me_x, 0)
                End If


            Next


            If deg = 90 Then
                sg.TranslateTransform(-rot_x, 0)

                sg.TranslateTransform(0, array_x + mod_panel_public_items.array_spacing_x)


                sg_2.TranslateTransform(0, array_x + mod_panel_public_items.array_spacing_x)
                sg_2.TranslateTransform(-rot_x, 0)
            Else
                sg.TranslateTransform(0, -rot_y)
                sg.TranslateTransform(array_x + mod_panel_public_items.array_spacing_x, 0)

                sg_2.TranslateTransform(0, -rot_y)
                sg_2.TranslateTransform(array_x + mod_panel_public_items.array_spacing_x, 0)

            End If
        Next

    End Sub

End Class
