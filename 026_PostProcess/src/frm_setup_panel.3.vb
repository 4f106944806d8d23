Imports System.Drawing.Drawing2D

Partial Public Class frm_setup_panel
    Inherits System.Windows.Forms.Form

    Public Sub get_board_image(fx As Double, fy As Double)

        Dim bo_c As Color = Color.Red 'line color
        Dim ov_c As Color = Color.Blue
        Dim vs_c As Color = Color.DarkGreen
        Dim ary As Object, w As Double, c As Color = Color.Peru
        Dim x, y As Integer, s As line
        Dim p As Pen, pt1, pt2 As PointF
        ' bo_ptarys is filled by draw_board_outline.
        If bo_ptarys Is Nothing Then Exit Sub
        Dim t_bmp As Bitmap, t_g As Graphics
        Try
            t_bmp = New Bitmap(CInt(x_max), CInt(y_max))
        Catch ex As Exception
            Debug.Print("exception on create new icon.  x_max is " & x_max & " and y_max is: " & y_max)
            reset()
        End Try
        t_g = Graphics.FromImage(t_bmp)
        ' The negative Y scale flips the image so design Y grows upward. TranslateTransform
        ' prepends by default, so xfrm_x and xfrm_y shift points in design units before the scale
        ' f is applied.
        t_g.ScaleTransform(f, f * (-1))
        t_g.TranslateTransform(xfrm_x, xfrm_y)
        ' The spacing bands are drawn first so the outline, contours and scores paint over them.
        For Each s In spaces
            p = s.pen
            pt1 = s.pt1
            pt2 = s.pt2
            t_g.DrawLine(p, pt1, pt2)
        Next s
        'draw contours
        If has_contours = True Then
            Dim kvp As KeyValuePair(Of String, contour)
            For Each kvp In contours
                Dim cont2 As contour = kvp.Value
                w = cont2.w
                ary = cont2.ptary
                draw_path_from_pointsarray_2(ary, c, w * f, t_g, line_end_condtion.Round)
            Next kvp

        End If
        'draw contours
        'draw bo ptary
        If has_overhangs Then
            For Each ary In overhangs
                w = 0
                draw_path_from_pointsarray_2(ary, ov_c, w, t_g, line_end_condtion.Round)
            Next ary
        End If
        'draw core count bo ptags
        For Each ary In bo_ptarys
            w = 0
            draw_path_from_pointsarray_2(ary, bo_c, w, t_g, line_end_condtion.Round)
        Next ary
        'draw core count bo ptags
        'draw valid scores
        For Each ary In vscores
            w = 0.4 * f
            draw_path_from_pointsarray_2(ary, vs_c, w, t_g, line_end_condtion.Round)
        Next ary
        'draw valid scores

        'draw bo ptary
        bo_img = t_bmp
        zpb.Image = t_bmp
        x = zpb.Width
        y = zpb.Height

        zpb.Width = zpb.Image.Width
        zpb.Height = zpb.Image.Height

        ' The picture box is moved against its growth so it stays anchored. For example, if the
        ' width goes from 400 to 600 with fx = 0.5, Left moves by -100 and the box stays centred;
        ' fx = 1 keeps the right edge fixed.
        Dim shift_x As Integer = (0 - (zpb.Width - x)) * fx
        Dim shift_y As Integer = (0 - (zpb.Height - y)) * fy
        zpb.Left = zpb.Left + shift_x
        zpb.Top = zpb.Top + shift_y
        zpb.Update()

    End Sub
    Public Sub draw_part_spacing_areas_around_board(mode As Integer)
        Dim pen1 As New Pen(Color.Red, 1)
        Dim boca_pen As New Pen(Color.LightSteelBlue, 1 * 2)
        Dim spaca_pen As New Pen(Color.LightSteelBlue, space_l * 2)
        Dim p1, p2 As New PointF
        ' The margins are converted into the fab unit before pcbdoc is switched to it, so they
        ' match the extrema read below.
        space_l = convert_value_between_design_units(space_l, pcbdoc.CurrentUnit, fabdoc.CurrentUnit)
        space_r = convert_value_between_design_units(space_r, pcbdoc.CurrentUnit, fabdoc.CurrentUnit)
        space_t = convert_value_between_design_units(space_t, pcbdoc.CurrentUnit, fabdoc.CurrentUnit)
        space_b = convert_value_between_design_units(space_b, pcbdoc.CurrentUnit, fabdoc.CurrentUnit)
        ' The unit is saved here and put back at the end of the method, so callers keep their own
        ' unit.
        Dim temp_unit As Integer = pcbdoc.CurrentUnit
        pcbdoc.CurrentUnit = fabdoc.CurrentUnit
        spaces.Clear()
        Dim bo As MGCPCB.BoardOutline = pcbdoc.BoardOutline
        Dim ext As MGCPCB.Extrema = bo.Extrema
        Dim my As Double = ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Dim miy As Double = ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Dim xl As Double = space_l
        Dim xt As Double = space_t
        'new panel dimensions to support spacing around board
        all_x_neg = ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) - xl
        all_x_pos = ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) + xl
        all_y_neg = ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) - xt
        all_y_pos = ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) + xt
        all_x = all_x_pos - all_x_neg
        all_y = all_y_pos - all_y_neg

        spaca_pen.Width = xl
        boca_pen.Width = xt
        ' The line sits half a margin outside the edge and the pen is one margin wide, so the
        ' stroke fills the band from the board edge out to edge minus xl.
        p1.X = ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) - xl / 2
        p1.Y = ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        p2.X = ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) - xl / 2
        p2.Y = ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Dim l1 As New line
        l1.pt1 = p1
        l1.pt2 = p2
        l1.pen = spaca_pen
        spaces.Add(l1)
        l1 = Nothing
        l1 = New line
        p1.X = ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) + xl / 2
        p1.Y = ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        p2.X = ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) + xl / 2
        p2.Y = ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        l1.pt1 = p1
        l1.pt2 = p2
        l1.pen = spaca_pen
        spaces.Add(l1)
        l1 = Nothing
        l1 = New line
        ' The top and bottom bands run across the side margins as well, so the corners get filled.
        p1.X = ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) - xl
        p1.Y = ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) + xt / 2
        p2.X = ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) + xl
        p2.Y = ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) + xt / 2
        l1.pt1 = p1
        l1.pt2 = p2
        l1.pen = boca_pen
        spaces.Add(l1)
        l1 = Nothing
        l1 = New line
        p1.X = ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) - xl
        p1.Y = ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) - xt / 2
        p2.X = ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) + xl
        p2.Y = ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) - xt / 2
        l1.pt1 = p1
        l1.pt2 = p2
        l1.pen = boca_pen
        spaces.Add(l1)
        l1 = Nothing


        pcbdoc.CurrentUnit = temp_unit
    End Sub
    Public Sub draw_board_outline()
        Dim temp_unit As Integer = pcbdoc.CurrentUnit
        pcbdoc.CurrentUnit = fabdoc.CurrentUnit
        Dim bo As MGCPCB.BoardOutline = pcbdoc.BoardOutline
        Dim geo As MGCPCB.Geometry = bo.Geometry
        Dim ary As Object = geo.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
        bo_ptarys = New List(Of Object)
        bo_ptarys.Add(ary)
        'bo drawing
        Dim ov_x1, ov_y1, ov_x2, ov_y2, corecount_voffset As Double
        ' Each unit gets the same physical marker size, for example 60 mils is 0.06 inch and 1.5
        ' mm is 1500 um. Any other unit leaves every value at zero.
        Select Case pcbdoc.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                ov_x1 = -60
                ov_y1 = -60
                ov_x2 = 60
                ov_y2 = 60
                corecount_voffset = 50
            Case MGCPCB.EPcbUnit.epcbUnitInch
                ov_x1 = -0.06
                ov_y1 = -0.06
                ov_x2 = 0.06
                ov_y2 = 0.06
                corecount_voffset = 0.05
            Case MGCPCB.EPcbUnit.epcbUnitMM
                ov_x1 = -1.5
                ov_y1 = -1.5
                ov_x2 = 1.5
                ov_y2 = 1.5
                corecount_voffset = 1.25
            Case MGCPCB.EPcbUnit.epcbUnitUM
                ov_x1 = -1500
                ov_y1 = -1500
                ov_x2 = 1500
                ov_y2 = 1500
                corecount_voffset = 1250
        End Select

        ' Point arrays are 3 by n, with row 0 holding X and row 1 holding Y for each point, the
        ' same layout that Geometry.Value returns.
        ary = New Object(2, 2) {}
        ary(0, 0) = corecount_voffset
        ary(1, 0) = 0
        ary(2, 0) = 0
        ary(0, 1) = 0
        ary(1, 1) = 0
        ary(2, 1) = corecount_voffset
        ary(2, 2) = corecount_voffset
        ary(1, 2) = 0
        ary(2, 2) = 0
        bo_ptarys.Add(ary)
        ' These two segments form a cross through the origin.
        ary = New Object(2, 1) {}
        ary(0, 0) = ov_x1
        ary(1, 0) = 0
        ary(2, 0) = 0
        ary(0, 1) = ov_x2
        ary(1, 1) = 0
        ary(2, 1) = 0
        bo_ptarys.Add(ary)
        ary = New Object(2, 1) {}
        ary(0, 0) = 0
        ary(1, 0) = ov_y1
        ary(2, 0) = 0
        ary(0, 1) = 0
        ary(1, 1) = ov_y2
        ary(2, 1) = 0
        bo_ptarys.Add(ary)
        'bo drawing
        pcbdoc.CurrentUnit = temp_unit
    End Sub
    Public Sub get_contours()
        contours.Clear()
        Dim temp_unit As Integer = pcbdoc.CurrentUnit
        pcbdoc.CurrentUnit = fabdoc.CurrentUnit
        Dim bo As MGCPCB.BoardOutline = pcbdoc.BoardOutline
        Dim geo, geo2 As MGCPCB.Geometry, ary As Object
        Dim w As Double
        Dim c As Color = Color.Peru
        geo2 = bo.Geometry
        Dim cont As MGCPCB.Contour, temp_cont As contour, conts As MGCPCB.Contours
        Dim count As Integer
        Dim p1, p2 As Double
        conts = pcbdoc.Contours(MGCPCB.EPcbSelectionType.epcbSelectAll)
        For Each cont In conts
            geo = cont.Geometry
            w = geo.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)
            ary = geo.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
            For count = 0 To UBound(ary, 2)
                p1 = ary(0, count)
                p2 = ary(1, count)
                ' A contour counts as outside if any of its vertices lies outside the board
                ' outline. The key check keeps only one entry per UniqueId when several vertices
                ' are outside.
                If Not geo2.IsPointInside(p1, p2, pcbdoc.CurrentUnit) Then
                    temp_cont = New contour
                    temp_cont.w = w
                    temp_cont.uid = cont.UniqueId
                    temp_cont.ptary = ary
                    If Not contours.ContainsKey(cont.UniqueId) Then
                        contours.Add(cont.UniqueId, temp_cont)
                    End If
                End If
            Next count
        Next cont


        ' With no outside contours, the panel extents set from the spacing margins stay as they
        ' are.
        If contours.Count = 0 Then
            pcbdoc.CurrentUnit = temp_unit
            Exit Sub
        End If


        Dim tempx As Double, tempy As Double, maxx, maxy As Double
        Dim tw As Double
        ' These large sentinels make sure the first vertex replaces them.
        tempx = 1000000000000
        tempy = 1000000000000
        maxx = -1000000000000
        maxy = -1000000000000
        Dim cont2 As contour
        For Each kvp As KeyValuePair(Of String, contour) In contours
            cont2 = kvp.Value
            tw = cont2.w
            ' Half the line width is added so the whole stroke fits inside the panel. For example,
            ' a vertex at x = 105 with width 2 gives maxx = 106.
            tw = tw / 2
            ary = cont2.ptary
            For count = 0 To UBound(ary, 2)
                p1 = ary(0, count)
                p2 = ary(1, count)
                If p1 - tw < tempx Then tempx = p1 - tw
                If p1 + tw > maxx Then maxx = p1 + tw
                If p2 - tw < tempy Then tempy = p2 - tw
                If p2 + tw > maxy Then maxy = p2 + tw
            Next count
        Next kvp
        ' The panel only grows here and never shrinks below the spacing extents.
        If tempx < all_x_neg Then all_x_neg = tempx
        If maxx > all_x_pos Then all_x_pos = maxx
        If tempy < all_y_neg Then all_y_neg = tempy
        If maxy > all_y_pos Then all_y_pos = maxy
        all_x = Math.Abs(all_x_pos) + Math.Abs(all_x_neg)
        all_y = Math.Abs(all_y_pos) + Math.Abs(all_y_neg)

        pcbdoc.CurrentUnit = temp_unit

    End Sub

End Class
