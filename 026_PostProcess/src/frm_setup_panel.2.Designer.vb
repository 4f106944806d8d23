Partial Class frm_setup_panel
    Inherits System.Windows.Forms.Form

    Public Function try_rect(ByVal rect_x As Double, ByVal rect_y As Double, ByVal array_x As Double, ByVal array_y As Double, ByVal space_x As Double, ByVal space_y As Double) As Integer()
        Dim x_ct As Integer
        Dim y_ct As Integer
        Dim i_temp As Integer
        Dim rtn_val(1) As Integer
        'want to get distribution along channel direction
        x_ct = Int(rect_x / array_x)
        Dim i_x As Integer = 0
        Dim i_y As Integer = 0
        For i_temp = x_ct To 1 Step -1
            'in x direction
            If array_x * i_temp + space_x * (i_temp - 1) <= rect_x Then
                i_x = i_temp
                Exit For
            End If
        Next
        y_ct = Int(rect_y / array_y)
        For i_temp = y_ct To 1 Step -1
            'in y direction
            If array_y * i_temp + space_y * (i_temp - 1) <= rect_y Then
                i_y = i_temp
                Exit For
            End If
        Next
        rtn_val = New Integer(1) {}
        rtn_val(0) = i_x
        rtn_val(1) = i_y
        Return rtn_val
    End Function

    Public Function try_rect_old(ByVal rect_x As Double, ByVal rect_y As Double, ByVal array_x As Double, ByVal array_y As Double) As Integer()
        Dim x_ct As Integer
        Dim y_ct As Integer
        Dim rtn_val(1) As Integer
        'want to get distribution along channel direction
        x_ct = Int(rect_x / array_x)
        y_ct = Int(rect_y / array_y)
        rtn_val = New Integer(1) {}
        rtn_val(0) = x_ct
        rtn_val(1) = y_ct
        Return rtn_val
    End Function


    Public Function get_left_end_contour_panel()
        Dim current_panel_outline As MGCPCB.ConductorLayerGfx
        Dim panel_outline_loopi_geometry As MGCPCB.Geometry
        Dim get_conductor_layers_loopi As MGCPCB.ConductorLayerGfx
        Dim get_GFX_Extrema_loopi As MGCPCB.Extrema
        Dim panel_bd_extrema As MGCPCB.Extrema

        panel_bd_extrema = mod_Automation_Module.pcbdoc.BoardOutline.Extrema
        For Each get_conductor_layers_loopi In mod_Automation_Module.pcbdoc.ConductorLayerGfxs( _
        7, MGCPCB.EPcbSelectionType.epcbSelectAll)
            If get_conductor_layers_loopi.Extrema.MinX( _
            MGCPCB.EPcbUnit.epcbUnitCurrent) < panel_bd_extrema.MinX( _
            MGCPCB.EPcbUnit.epcbUnitCurrent) Then
                current_panel_outline = get_conductor_layers_loopi
                Exit For
            End If
        Next
        If current_panel_outline Is Nothing Then Exit Function
        panel_outline_loopi_geometry = current_panel_outline.Geometry
        get_GFX_Extrema_loopi = current_panel_outline.Extrema
        get_left_end_contour_panel = panel_outline_loopi_geometry(MGCPCB.EPcbUnit.epcbUnitCurrent)
    End Function

    Public Function get_right_end_contour_panel()
        Dim current_panel_outline As MGCPCB.ConductorLayerGfx
        Dim panel_outline_loopi_geometry As MGCPCB.Geometry
        Dim get_conductor_layers_loopi As MGCPCB.ConductorLayerGfx
        Dim get_GFX_Extrema_loopi As MGCPCB.Extrema
        Dim panel_bd_extrema As MGCPCB.Extrema

        panel_bd_extrema = mod_Automation_Module.pcbdoc.BoardOutline.Extrema
        For Each get_conductor_layers_loopi In mod_Automation_Module.pcbdoc.ConductorLayerGfxs( _
        7, MGCPCB.EPcbSelectionType.epcbSelectAll)
            If get_conductor_layers_loopi.Extrema.MaxX( _
            MGCPCB.EPcbUnit.epcbUnitCurrent) > panel_bd_extrema.MaxX( _
            MGCPCB.EPcbUnit.epcbUnitCurrent) Then
                current_panel_outline = get_conductor_layers_loopi
                Exit For
            End If
        Next
        If current_panel_outline Is Nothing Then Exit Function
        get_GFX_Extrema_loopi = current_panel_outline.Extrema
        panel_outline_loopi_geometry = current_panel_outline.Geometry
        get_right_end_contour_panel = panel_outline_loopi_geometry( _
            MGCPCB.EPcbUnit.epcbUnitCurrent)
    End Function

    Public Sub draw_top_part_overhang(ByVal g As System.Drawing.Graphics, ByVal w As Double)
        Dim overhang_pen As System.Drawing.Pen
        Dim overhang_color As System.Drawing.Color = System.Drawing.Color.Blue
        overhang_pen = New Pen(Drawing.Color.Blue, w)
        'to avoid components get from top part overhang, should statisfy two requirement:
        '1. In the region range of top overhang
        '2. component is not a fid or tooling hole
        Dim pl_outline_loopi As MGCPCB.PlacementOutline
        Dim x_min_otl, x_max_selection, y_min_selection, y_max_selection As Double
        Dim ext_loopi As MGCPCB.Extrema
        With mod_Automation_Module.pcbdoc.BoardOutline.Extrema
            x_min_otl = .MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            x_max_selection = .MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            y_min_selection = .MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            y_max_selection = .MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) + 50
        End With
        Dim pl_pkgs As MGCPCB.Components
        Dim pl_pkg_temp As MGCPCB.Component
        pl_pkgs = mod_Automation_Module.pcbdoc.PickComponents(x_min_otl, y_min_selection, x_max_selection, y_max_selection, _
                                   MGCPCB.EPcbComponentType.epcbCompGeneral, _
                                   MGCPCB.EPcbCelltype.epcbCelltypePackage, 0, False)
        Dim pl_outlines As MGCPCB.PlacementOutlines
        Dim geom_loopi As MGCPCB.Geometry
        Dim pl_geom As Object
        y_max_selection = mod_Automation_Module.pcbdoc.BoardOutline.Extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        For Each pl_pkg_temp In pl_pkgs
            pl_outlines = pl_pkg_temp.PlacementOutlines
            For Each pl_outline_loopi In pl_outlines
                ext_loopi = pl_outline_loopi.Extrema
                If ext_loopi.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) > y_max_selection Then
                    y_max_selection = ext_loopi.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                End If
                Exit For
            Next
            geom_loopi = pl_outline_loopi.Geometry
            pl_geom = geom_loopi(MGCPCB.EPcbUnit.epcbUnitCurrent)
            If pass_ct = 1 Then
                Call draw_path_from_pointsarray_2(pl_geom, overhang_color, 2, g, _
                                                  line_end_condtion.Round)
            End If
        Next
    End Sub
    Public Sub draw_bottom_part_overhang(ByVal g As System.Drawing.Graphics, ByVal w As Double)
        'to avoid components get from bottom part overhang, should statisfy two requirement:
        '1. In the region range of bottom overhang
        '2. component is not a fid or tooling hole
        Dim pl_outline_loopi As MGCPCB.PlacementOutline
        Dim x_min_selection, y_min_selection, y_max_selection, x_max_selection As Double
        Dim ext_loopi As MGCPCB.Extrema
        Dim overhang_color As System.Drawing.Color = System.Drawing.Color.Blue
        Dim overhang_pen As System.Drawing.Pen = New Pen(Drawing.Color.Blue, w)

        With mod_Automation_Module.pcbdoc.BoardOutline.Extrema
            x_min_selection = .MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            x_max_selection = .MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            y_min_selection = .MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) - 50
            y_max_selection = .MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Dim pl_pkgs As MGCPCB.Components
            Dim pl_pkg_temp As MGCPCB.Component
            pl_pkgs = mod_Automation_Module.pcbdoc.PickComponents(x_min_selection, y_min_selection, x_max_selection, y_max_selection, _
                                       MGCPCB.EPcbComponentType.epcbCompGeneral, _
                                       MGCPCB.EPcbCelltype.epcbCelltypePackage, 0, False)
            y_min_selection = mod_Automation_Module.pcbdoc.BoardOutline.Extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Dim pl_outlines As MGCPCB.PlacementOutlines
            Dim geom_loopi As MGCPCB.Geometry
            Dim pl_geom As Object
            For Each pl_pkg_temp In pl_pkgs
                pl_outlines = pl_pkg_temp.PlacementOutlines
                For Each pl_outline_loopi In pl_outlines
                    ext_loopi = pl_outline_loopi.Extrema
                    If ext_loopi.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) < y_min_selection Then
                        y_min_selection = ext_loopi.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    End If
                    Exit For
                Next
                geom_loopi = pl_outline_loopi.Geometry
                pl_geom = geom_loopi(MGCPCB.EPcbUnit.epcbUnitCurrent)
                If pass_ct = 1 Then
                    Call draw_path_from_pointsarray_2(pl_geom, overhang_color, 2, g, _
                                          line_end_condtion.Round)
                End If
            Next
        End With
    End Sub
    Public Sub draw_left_part_overhang(ByVal g As System.Drawing.Graphics, ByVal w As Double)
        Dim pl_outline_loopi As MGCPCB.PlacementOutline
        Dim x_min_selection, y_min_selection, y_max_selection, x_max_selection As Double
        Dim ext_loopi As MGCPCB.Extrema
        Dim overhang_color As System.Drawing.Color = System.Drawing.Color.Blue
        Dim overhang_pen As System.Drawing.Pen = New Pen(Drawing.Color.Blue, w)

        With mod_Automation_Module.pcbdoc.BoardOutline.Extrema
            x_min_selection = .MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) - 50
            x_max_selection = .MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            y_min_selection = .MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            y_max_selection = .MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Dim pl_pkgs As MGCPCB.Components
            Dim pl_pkg_temp As MGCPCB.Component
            pl_pkgs = mod_Automation_Module.pcbdoc.PickComponents(x_min_selection, y_min_selection, x_max_selection, y_max_selection, _
                                       MGCPCB.EPcbComponentType.epcbCompGeneral, _
                                       MGCPCB.EPcbCelltype.epcbCelltypePackage, 0, False)
            x_min_selection = mod_Automation_Module.pcbdoc.BoardOutline.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Dim pl_outlines As MGCPCB.PlacementOutlines
            Dim geom_loopi As MGCPCB.Geometry
            Dim pl_geom As Object
            For Each pl_pkg_temp In pl_pkgs
                pl_outlines = pl_pkg_temp.PlacementOutlines
                For Each pl_outline_loopi In pl_outlines
                    ext_loopi = pl_outline_loopi.Extrema
                    If ext_loopi.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) < x_min_selection Then
                        x_min_selection = ext_loopi.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    End If
                    Exit For
                Next
                geom_loopi = pl_outline_loopi.Geometry
                pl_geom = geom_loopi(MGCPCB.EPcbUnit.epcbUnitCurrent)
                If pass_ct = 1 Then
                    Call draw_path_from_pointsarray_2(pl_geom, overhang_color, 2, g, _
                                          line_end_condtion.Round)
                End If
            Next
        End With
    End Sub
    Public Sub draw_right_part_overhang(ByVal g As System.Drawing.Graphics, ByVal w As Double)
        Dim overhang_pen As System.Drawing.Pen
        Dim overhang_color As System.Drawing.Color = System.Drawing.Color.Blue
        overhang_pen = New Pen(Drawing.Color.Blue, w)
        'to avoid components get from right part overhang, should statisfy two requirement:
        '1. In the region range of right overhang
        '2. component is not a fid or tooling hole
        Dim pl_outline_loopi As MGCPCB.PlacementOutline
        Dim x_min_otl, x_max_selection, y_min_selection, y_max_selection As Double
        Dim ext_loopi As MGCPCB.Extrema
        With mod_Automation_Module.pcbdoc.BoardOutline.Extrema
            x_min_otl = .MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            x_max_selection = .MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) + 50
            y_min_selection = .MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            y_max_selection = .MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        End With
        Dim pl_pkgs As MGCPCB.Components
        Dim pl_pkg_temp As MGCPCB.Component
        pl_pkgs = mod_Automation_Module.pcbdoc.PickComponents(x_min_otl, y_min_selection, x_max_selection, y_max_selection, _
                                   MGCPCB.EPcbComponentType.epcbCompGeneral, _
                                   MGCPCB.EPcbCelltype.epcbCelltypePackage, 0, False)
        Dim pl_outlines As MGCPCB.PlacementOutlines
        Dim geom_loopi As MGCPCB.Geometry
        Dim pl_geom As Object
        x_max_selection = mod_Automation_Module.pcbdoc.BoardOutline.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        For Each pl_pkg_temp In pl_pkgs
            pl_outlines = pl_pkg_temp.PlacementOutlines
            For Each pl_outline_loopi In pl_outlines
                ext_loopi = pl_outline_loopi.Extrema
                If ext_loopi.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) > x_max_selection Then
                    x_max_selection = ext_loopi.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                End If
                Exit For
            Next
            geom_loopi = pl_outline_loopi.Geometry
            pl_geom = geom_loopi(MGCPCB.EPcbUnit.epcbUnitCurrent)
            If pass_ct = 1 Then
                Call draw_path_from_pointsarray_2(pl_geom, overhang_color, 2, g, _
                                                  line_end_condtion.Round)
            End If
        Next
    End Sub

    Public Sub draw_tooling_holes(ByVal g As System.Drawing.Graphics, ByVal w As Double)
        Dim rect_graphics_path As New System.Drawing.Drawing2D.GraphicsPath
        Dim enclosing_rect As Rectangle
        Dim x_max, y_max, radius, x_loc, y_loc, x_right, pos_x, pos_y, d As Double
        Dim str_list As New ArrayList
        str_list.Clear()
        '----------------------------------------------
        Dim outer_pen As Pen
        outer_pen = New Pen(Drawing.Color.DarkGreen, w)
        '-----------------------------------------------------
        '250118, Bug Fix when no tooling hole is setup (tooling hole=0)
        If hole_size = 0 Then
            Exit Sub
        End If

        x_max = array_width
        y_max = array_height
        radius = hole_size / 2
        w = hole_size
        d = hole_size

        pos_x = array_border_l / 2
        pos_y = array_border_b / 2
        '-----------------------------------
        'add tooling hole at left-bottom corner
        pos_x -= radius
        x_loc = pos_x
        pos_y -= radius
        y_loc = pos_y
        rect_graphics_path.Reset()
        rect_graphics_path = New System.Drawing.Drawing2D.GraphicsPath
        enclosing_rect = New System.Drawing.Rectangle(pos_x, pos_y, w, d)
        str_list.Add("tooling_hole" & vbTab & pos_x + radius & vbTab & pos_y + radius)
        rect_graphics_path.AddEllipse(enclosing_rect)
        g.DrawPath(outer_pen, rect_graphics_path)
        '-----------------------------------
        'add tooling hole at RIGHT-BOTTOM corner
        pos_x = x_max - array_border_r / 2 - radius
        x_right = pos_x
        rect_graphics_path.Reset()
        rect_graphics_path = New System.Drawing.Drawing2D.GraphicsPath
        enclosing_rect = New System.Drawing.Rectangle(pos_x, pos_y, w, d)
        str_list.Add("tooling_hole" & vbTab & pos_x + radius & vbTab & pos_y + radius)
        rect_graphics_path.AddEllipse(enclosing_rect)
        g.DrawPath(outer_pen, rect_graphics_path)
        '------------------------------------
        'add tooling hole at left-top corner
        pos_x = x_loc
        pos_y = y_max - array_border_t / 2 - radius
        rect_graphics_path.Reset()
        rect_graphics_path = New System.Drawing.Drawing2D.GraphicsPath
        enclosing_rect = New System.Drawing.Rectangle(pos_x, pos_y, w, d)
        str_list.Add("tooling_hole" & vbTab & pos_x + radius & vbTab & pos_y + radius)
        rect_graphics_path.AddEllipse(enclosing_rect)
        g.DrawPath(outer_pen, rect_graphics_path)
        '------------------------------------
        'add tooling hole at right-top corner
        pos_x = x_right
        rect_graphics_path.Reset()
        rect_graphics_path = New System.Drawing.Drawing2D.GraphicsPath
        enclosing_rect = New System.Drawing.Rectangle(pos_x, pos_y, w, d)
        str_list.Add("tooling_hole" & vbTab & pos_x + radius & vbTab & pos_y + radius)
        rect_graphics_path.AddEllipse(enclosing_rect)
        g.DrawPath(outer_pen, rect_graphics_path)
        '------------------------------------
        If array_ct > 1 Then Exit Sub
        Dim ct_i As Integer
        For ct_i = 0 To str_list.Count - 1
            panel_setup.Add(str_list(ct_i))
        Next
    End Sub
    Public Sub draw_fiducials(ByVal g As System.Drawing.Graphics, ByVal w As Double)
        Dim rect_graphics_path As New System.Drawing.Drawing2D.GraphicsPath
        Dim enclosing_rect As Rectangle
        Dim outer_pen, f_center_pen As Pen
        Dim radius, x_loc, y_loc, pos_x, pos_y, d As Double
        Dim str_list As New ArrayList
        str_list.Clear()
        '----------------------------------------------
        '----------------------------------------------
        outer_pen = New Pen(Drawing.Color.Blue, w)
        f_center_pen = New Pen(System.Drawing.Color.Red, w)
        '-----------------------------------------------------
        w = fiducial_r * 2
        d = w
        radius = fiducial_r
        x_loc = 0
        y_loc = 0
        y_loc = array_border_b / 2
        x_loc = array_border_l + overhang_l_width + 200
        '--------------------------------------------------------------------------
        'add fiducial at left-bottom corner
        pos_x = x_loc - radius
        pos_y = y_loc - radius
        enclosing_rect = New System.Drawing.Rectangle(pos_x, pos_y, w, d)
        g.DrawRectangle(outer_pen, enclosing_rect)
        str_list.Add("fiducial" & vbTab & pos_x + radius & vbTab & pos_y + radius)
        pos_x += 250
        enclosing_rect = New System.Drawing.Rectangle(pos_x, pos_y, w, d)
        g.DrawRectangle(f_center_pen, enclosing_rect)
        str_list.Add("fiducial" & vbTab & pos_x + radius & vbTab & pos_y + radius)
        '-----------------------------------------------------------------------
        'add fiducial at RIGHT-BOTTOM corner
        x_loc = 0
        y_loc = 0
        x_loc = array_width - array_border_r / 2
        y_loc = array_border_b + overhang_b_width + 200
        pos_x = x_loc - radius
        pos_y = y_loc - radius
        enclosing_rect = New System.Drawing.Rectangle(pos_x, pos_y, w, d)
        g.DrawRectangle(outer_pen, enclosing_rect)
        str_list.Add("fiducial" & vbTab & pos_x + radius & vbTab & pos_y + radius)
        pos_y += 250
        enclosing_rect = New System.Drawing.Rectangle(pos_x, pos_y, w, d)
        g.DrawRectangle(f_center_pen, enclosing_rect)
        str_list.Add("fiducial" & vbTab & pos_x + radius & vbTab & pos_y + radius)

        '--------------------------------------------------------------------------
        'add fiducial at top-right corner
        x_loc = 0
        y_loc = 0
        x_loc = array_width - array_border_r / 2
        y_loc = array_height - array_border_t - overhang_t_width - 150
        pos_x = x_loc - radius
        pos_y = y_loc - radius
        enclosing_rect = New System.Drawing.Rectangle(pos_x, pos_y, w, d)
        g.DrawRectangle(outer_pen, enclosing_rect)
        str_list.Add("fiducial" & vbTab & pos_x + radius & vbTab & pos_y + radius)
        '------------------------------------------------------------------------
        y_loc = y_loc + 150 + overhang_t_width + array_border_t / 2
        x_loc = array_width - array_border_r - overhang_r_width - 150
        pos_x = x_loc - radius
        pos_y = y_loc - radius
        enclosing_rect = New System.Drawing.Rectangle(pos_x, pos_y, w, d)
        g.DrawRectangle(f_center_pen, enclosing_rect)
        str_list.Add("fiducial" & vbTab & pos_x + radius & vbTab & pos_y + radius)
        '----------------------------------------------------------------------------
        'add fiducial at left-top corner
        x_loc = 0
        y_loc = 0
        x_loc = array_border_l + overhang_l_width + 250
        y_loc = array_height - array_border_t / 2
        pos_x = x_loc - radius
        pos_y = y_loc - radius
        enclosing_rect = New System.Drawing.Rectangle(pos_x, pos_y, w, d)
        g.DrawRectangle(outer_pen, enclosing_rect)
        str_list.Add("fiducial" & vbTab & pos_x + radius & vbTab & pos_y + radius)
        x_loc = x_loc - 250 - overhang_l_width - array_border_l / 2
        y_loc = array_height - array_border_t - overhang_t_width - 250
        pos_x = x_loc - radius
        pos_y = y_loc - radius
        enclosing_rect = New System.Drawing.Rectangle(pos_x, pos_y, w, d)
        g.DrawRectangle(f_center_pen, enclosing_rect)
        str_list.Add("fiducial" & vbTab & pos_x + radius & vbTab & pos_y + radius)

        If array_ct > 1 Then Exit Sub
        Dim ct_i As Integer
        For ct_i = 0 To str_list.Count - 1
            panel_setup.Add(str_list(ct_i))
        Next

    End Sub

End Class
