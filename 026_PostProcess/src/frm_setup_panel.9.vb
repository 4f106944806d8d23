Imports MGCPCB

Partial Public Class frm_setup_panel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the selected array (m x n boards inside the array borders) alone, and lists each
    ''' board's location and the array size in panel_setup, as draw_panel_view does for a panel.
    ''' </summary>
    Public Sub draw_array_view()
        Dim lvitem As ListViewItem = Nothing
        For Each lvitem In lst_array_options.SelectedItems
            Exit For
        Next
        If lvitem Is Nothing Then Exit Sub

        Dim item As String = lvitem.SubItems(0).Text
        item = item.Substring(0, InStr(item, ",") - 1)
        Dim c_fractions() As String = Split(item, "X")
        Dim m As Integer = CInt(c_fractions(0))
        Dim n As Integer = CInt(c_fractions(1))
        Dim arr_ray As Double() = arrays.Item(item)
        array_x = arr_ray(0)
        array_y = arr_ray(1)
        mod_panel_public_items.array_width = Math.Round(array_x, 2)
        mod_panel_public_items.array_height = Math.Round(array_y, 2)
        panel_setup.Add("array_width" & vbTab & array_x)
        panel_setup.Add("array_height" & vbTab & array_y)
        lbl_array_size.Text = "Array Size:  " & Math.Round(array_x, 3) & "  X  " & Math.Round(array_y, 3)

        If can_change_f = True Then
            f = 1.0 / (Math.Max(array_x, array_y) / (pnl_panel_view.Height - 20))
        End If
        Dim g As Graphics = Graphics.FromHwnd(pnl_panel_view.Handle)
        g.Clear(System.Drawing.Color.White)
        g.TranslateTransform(xfrm_x, xfrm_y)
        g.ScaleTransform(f, -(f))
        g.TranslateTransform(10, -1 / f * pnl_panel_view.Height * 0.99)
        array_ct = 1
        g.DrawRectangle(New Pen(System.Drawing.Color.Blue, 1), New Rectangle(0, 0, CInt(array_x), CInt(array_y)))
        If tooling_holes = True Then draw_tooling_holes(g, 2)
        If array_fiducials = True Then draw_fiducials(g, 2)
        If breakaway_holes = True Then draw_breakaway_holes(g, 4)

        Dim pts As Object = pcbdoc.BoardOutline.Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)
        bdx = Math.Abs(bd_x_neg) + Math.Abs(array_border_l + overhang_l_width)
        For brd_col As Integer = 1 To m
            bdy = Math.Abs(bd_y_neg) + Math.Abs(array_border_b + overhang_b_width)
            For brd_row As Integer = 1 To n
                Dim state = g.Save()
                g.TranslateTransform(bdx, bdy)
                draw_path_from_pointsarray_2(pts, System.Drawing.Color.Red, 1, g, line_end_condtion.Round)
                g.Restore(state)
                panel_setup.Add("board_loc" & vbTab & bdx & vbTab & bdy)
                bdy = bdy + all_y + array_bd_spacing_y
            Next
            bdx = bdx + all_x + array_bd_spacing_x
        Next
    End Sub

    ''' <summary>
    ''' Lists in panel_setup the cells chosen for the tooling holes, fiducials and breakaway holes,
    ''' which process_selected_panel places.
    ''' </summary>
    Public Sub get_object_names()
        If tooling_holes = True Then panel_setup.Add("tooling_hole_mech_cell" & vbTab & tooling_hole_mech_cell)
        If array_fiducials = True Then panel_setup.Add("fiducial_cell" & vbTab & fiducial_cell)
        If breakaway_holes = True Then panel_setup.Add("breakaway_mech_cell" & vbTab & breakaway_mech_cell)
    End Sub

    ''' <summary>
    ''' Saves the panel view as panel_image.png in Support_Documents, for the characterization
    ''' sheet.
    ''' </summary>
    Public Sub draw_panel_view_image()
        Using bmp As New Bitmap(pnl_panel_view.Width, pnl_panel_view.Height)
            pnl_panel_view.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
            bmp.Save(support_docs_path + "panel_image.png", System.Drawing.Imaging.ImageFormat.Png)
        End Using
    End Sub

    ''' <summary>
    ''' Writes the chosen panel's parameters to panel_paramters.txt in Support_Documents, for the
    ''' characterization sheet: panel size, borders, array size and count.
    ''' </summary>
    Public Sub save_panel_parameters_file()
        Dim sb As New Text.StringBuilder
        Dim board_ct As Integer = 0
        For Each item As String In panel_setup
            If item.StartsWith("board_loc" & vbTab) Then board_ct = board_ct + 1
        Next
        sb.AppendLine("Panel size: " & panel_x & " X " & panel_y)
        sb.AppendLine("Panel borders (T/B/L/R): " & panel_border_t & " / " & panel_border_b & " / " & panel_border_l & " / " & panel_border_r)
        sb.AppendLine("Array size: " & array_width & " X " & array_height)
        sb.AppendLine("Array borders (T/B/L/R): " & array_border_t & " / " & array_border_b & " / " & array_border_l & " / " & array_border_r)
        sb.AppendLine("Arrays on the panel: " & array_ct)
        sb.AppendLine("Boards on the panel: " & board_ct)
        save_file(sb.ToString, "", support_docs_path + "panel_paramters.txt")
    End Sub

    ''' <summary>
    ''' A panel border and outline twice the panel's size around it, so nothing placed while the
    ''' boards go in falls outside the panel.
    ''' </summary>
    Public Sub place_panel_borders_large()
        put_panel_rectangle(-panel_x / 2, -panel_y / 2, panel_x * 2, panel_y * 2)
    End Sub

    ''' <summary>
    ''' The panel border and outline at the panel's size, from the origin.
    ''' </summary>
    Public Sub place_panel_borders_to_fit()
        put_panel_rectangle(0, 0, panel_x, panel_y)
    End Sub

    Private Sub put_panel_rectangle(x As Double, y As Double, w As Double, h As Double)
        Dim data(2, 4) As Object
        Dim xs() As Double = {x, x + w, x + w, x, x}
        Dim ys() As Double = {y, y, y + h, y + h, y}
        For i As Integer = 0 To 4
            data(0, i) = xs(i) : data(1, i) = ys(i) : data(2, i) = 0.0
        Next
        If fabdoc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            fabdoc.PutPanelBorder(5, data, 0, EPcbUnit.epcbUnitCurrent)
            fabdoc.PutPanelOutline(5, data, 0)
            fabdoc.TransactionEnd()
        End If
    End Sub

    ''' <summary>
    ''' Takes the tooling hole cell chosen on the options form: its mounting hole sets hole_size,
    ''' then the arrays are redrawn with the holes.
    ''' </summary>
    Public Sub process_tooling_holes()
        tooling_hole_mech_cell = cell_name
        hole_size = cell_hole_size(cell_name)
        tooling_holes = True
        draw_arrays()
    End Sub

    ''' <summary>
    ''' Takes the fiducial cell chosen on the options form: its placement outline gives
    ''' fiducial_outline and the radius fiducial_r, then the arrays are redrawn with the fiducials.
    ''' </summary>
    Public Sub process_fiducials()
        fiducial_cell = fiducial_cell_name
        Dim comp As Component = fabdoc.PutComponent(fiducial_cell, 0, 0, 0, 0, "", "", 1, False, EPcbAnchorType.epcbAnchorNone, EPcbUnit.epcbUnitCurrent, EPcbAngleUnit.epcbAngleUnitDegrees)
        If comp.PlacementOutlines.Count > 0 Then
            fiducial_outline = comp.PlacementOutlines.Item(1)
            fiducial_r = (fiducial_outline.Extrema.MaxX(EPcbUnit.epcbUnitCurrent) - fiducial_outline.Extrema.MinX(EPcbUnit.epcbUnitCurrent)) / 2
        End If
        comp.Delete()
        draw_arrays()
    End Sub

    ''' <summary>
    ''' Takes the breakaway hole cell chosen on the options form: its mounting hole sets
    ''' breakaway_hole_size, then the arrays are redrawn with the holes.
    ''' </summary>
    Public Sub process_breakaway_holes()
        breakaway_mech_cell = breakaway_cell_name
        breakaway_hole_size = cell_hole_size(breakaway_cell_name)
        breakaway_holes = True
        draw_arrays()
    End Sub

    ' The diameter of the first drilled hole of a mechanical cell, read from a copy placed and
    ' removed again.
    Private Function cell_hole_size(name As String) As Double
        Dim comp As Component = fabdoc.PutComponent(name, 0, 0, 0, 0, "", "", 1, False, EPcbAnchorType.epcbAnchorNone, EPcbUnit.epcbUnitCurrent, EPcbAngleUnit.epcbAngleUnitDegrees)
        Dim size As Double = 0
        For Each p As Pin In comp.Pins
            For Each h As Hole In p.Holes
                size = h.Diameter(EPcbUnit.epcbUnitCurrent)
                Exit For
            Next
            If size <> 0 Then Exit For
        Next
        comp.Delete()
        Return size
    End Function
End Class
