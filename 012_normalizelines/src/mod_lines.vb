''' <summary>
''' The selected user-layer graphics the start counts, and where two snapped lines meet.
''' </summary>
Module mod_lines

    Public ulgs As MGCPCB.UserLayerGfxs

    ''' <summary>
    ''' Treats both lines as infinite, so the point may lie outside either segment. Parallel lines
    ''' (also those left a rounding error off parallel, as two lines snapped to one angle are) give
    ''' status "COLLINEAR" and no point.
    ''' </summary>
    Function infinite_line_intersection(ByVal l1 As line2, ByVal l2 As line2) As line_intersection
        Dim line_int As New line_intersection
        Dim d As Double = (l1.X1 - l1.X2) * (l2.Y1 - l2.Y2) - (l1.Y1 - l1.Y2) * (l2.X1 - l2.X2)
        If Math.Abs(d) <= 0.000000001 * Math.Sqrt(((l1.X1 - l1.X2) ^ 2 + (l1.Y1 - l1.Y2) ^ 2) * ((l2.X1 - l2.X2) ^ 2 + (l2.Y1 - l2.Y2) ^ 2)) Then
            line_int.status = "COLLINEAR"
            Return line_int
        End If
        Dim a As Double = l1.X1 * l1.Y2 - l1.Y1 * l1.X2
        Dim b As Double = l2.X1 * l2.Y2 - l2.Y1 * l2.X2
        line_int.pt = New Point2D With {.X = (a * (l2.X1 - l2.X2) - (l1.X1 - l1.X2) * b) / d, .Y = (a * (l2.Y1 - l2.Y2) - (l1.Y1 - l1.Y2) * b) / d}
        line_int.status = "INTERSECTING"
        Return line_int
    End Function

End Module
