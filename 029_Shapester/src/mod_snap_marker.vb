' Finds a snap point near a cursor position and marks it with motion graphics in the active layout
' view. get_point picks user-layer graphics first and then conductor-layer graphics inside a
' square of half-width pick_d around the cursor. It hands the picked object's geometry to
' get_closest_point_in_geom, which returns the vertex nearest the cursor, and keeps that point in
' last_pstack_pt and the object in LastUserLayerGfx or LastConductorLayerGfx. draw_snap_marker
' sizes a shrinking set of diamonds from pick_d, the view extent and screen_w, and draws them
' under tagmotion0, which ClearMotionGraphics0 deletes before each redraw.
Option Strict Off
Option Explicit On

Imports MGCPCB

Module mod_snap_marker
    Public window_scale As Double
    ''' <summary>
    ''' Half-width of the pick square in get_point, also the base size of the snap marker.
    ''' </summary>
    Public pick_d As Double
    Public last_pstack_pt As MutablePoint2D
    Public min_pt_d As Double
    Public CandidateX As Double
    Public CandidateY As Double
    Public screen_w As Double
    Public this_color As MGCPCB.Color
    Public LastUserLayerGfx As UserLayerGfx
    Public LastConductorLayerGfx As ConductorLayerGfx
    ''' <summary>
    ''' A conductor graphic whose Type2 value is listed here ends the conductor search in get_point.
    ''' </summary>
    Public clg_exclusion_list As New List(Of Integer)
    ''' <summary>
    ''' Only the first picked object of a class is used, since GoTo done leaves straight after it;
    ''' when the first conductor object's type is excluded, the loop stops without assigning a
    ''' result.
    ''' </summary>
    Public Function get_point(x As Double, y As Double) As MutablePoint2D
        Dim newpt As New MutablePoint2D
        If doc Is Nothing Then
            get_point = Nothing
        Else
            Dim part As Object
            Dim gfxobj As Object
            part = doc.Pick(x - pick_d, y - pick_d, x + pick_d, y + pick_d, EPcbObjectClassType.epcbObjectClassUserLayerGfx, Nothing, True, True, EPcbUnit.epcbUnitCurrent)
            For Each gfxobj In part
                LastUserLayerGfx = gfxobj
                Dim geom = LastUserLayerGfx.Geometry
                newpt = get_closest_point_in_geom(geom, x, y)
                last_pstack_pt = New MutablePoint2D
                last_pstack_pt.X = newpt.X
                last_pstack_pt.Y = newpt.Y
                get_point = newpt
                GoTo done
            Next gfxobj
            part = doc.Pick(x - pick_d, y - pick_d, x + pick_d, y + pick_d, EPcbObjectClassType.epcbObjectClassConductorLayerGfx, Nothing, True, True, EPcbUnit.epcbUnitCurrent)
            For Each gfxobj In part
                LastConductorLayerGfx = gfxobj
                If clg_exclusion_list.Contains(CInt(LastConductorLayerGfx.Type2)) Then
                    Exit For
                End If
                Dim geom = LastConductorLayerGfx.Geometry
                newpt = get_closest_point_in_geom(geom, x, y)
                last_pstack_pt = New MutablePoint2D
                last_pstack_pt.X = newpt.X
                last_pstack_pt.Y = newpt.Y
                get_point = newpt
                GoTo done
            Next
        End If
done:
    End Function
    ''' <summary>
    ''' The point array is indexed (coordinate, point), with rows 0 and 1 holding X and Y. For a
    ''' circle, point 1 gives the centre and row 2 the radius, and the array is rebuilt as the
    ''' centre plus four compass points: centre (10,10) with r 5 gives (10,10), (15,10), (10,15),
    ''' (5,10), (10,5), and a cursor at (14,11) snaps to (15,10).
    ''' </summary>
    Public Function get_closest_point_in_geom(ByVal geom As Geometry, ByVal x As Double, ByVal y As Double) As MutablePoint2D
        Dim ptary As Object
        Dim newpt As New MutablePoint2D
        Dim dist, mindist As Double
        Dim index, i As Integer
        ' If no point comes closer than this, i stays 0 and the first point is returned.
        mindist = 1000000
        ptary = geom(EPcbUnit.epcbUnitCurrent)
        If geom.IsCircle Then
            Dim r As Double = ptary(2, 1)
            CandidateX = ptary(0, 1)
            CandidateY = ptary(1, 1)
            ptary = New Object(2, 4) {}
            ptary(0, 0) = CandidateX
            ptary(1, 0) = CandidateY
            ptary(2, 0) = 0
            ptary(0, 1) = CandidateX + r
            ptary(1, 1) = CandidateY
            ptary(2, 1) = 0
            ptary(0, 2) = CandidateX
            ptary(1, 2) = CandidateY + r
            ptary(2, 2) = 0
            ptary(0, 3) = CandidateX - r
            ptary(1, 3) = CandidateY
            ptary(2, 3) = 0
            ptary(0, 4) = CandidateX
            ptary(1, 4) = CandidateY - r
            ptary(2, 4) = 0
        End If
        For index = 0 To UBound(ptary, 2) 'find the closest point (to the mouse xy) in the geometry under the mouse xy.....
            CandidateX = ptary(0, index)
            CandidateY = ptary(1, index)
            dist = get_distance_between_points(CandidateX, CandidateY, x, y)
            If dist < mindist Then
                mindist = dist
                i = index
            End If
        Next
        ' CandidateX and CandidateY are shared module fields and keep holding the returned point
        ' after the call.
        CandidateX = ptary(0, i)
        CandidateY = ptary(1, i)
        newpt.X = CandidateX
        newpt.Y = CandidateY
        get_closest_point_in_geom = newpt
    End Function
    ''' <summary>
    ''' Euclidean distance; (0,0) to (3,4) gives 5.
    ''' </summary>
    Public Function get_distance_between_points(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        get_distance_between_points = ((x2 - x1) ^ 2 + (y2 - y1) ^ 2) ^ 0.5
    End Function
    ''' <summary>
    ''' The marker half-size is pick_d times the view extent times a unit factor times screen_w, so
    ''' it tracks zoom and units. Each of six passes shrinks it by 5 percent, so the first diamond
    ''' is 0.95 of that size, and point 4 repeats point 0 to close each diamond.
    ''' </summary>
    Public Sub draw_snap_marker(x As Double, y As Double)
        Dim i As Integer
        Dim offset As Double
        Dim ptary(2, 4) As Object
        Dim unit As EPcbUnit
        window_scale = doc.ActiveView(EPcbUnit.epcbUnitCurrent)
        ' Removing the previous marker first keeps only one marker on screen.
        ClearMotionGraphics0()
        unit = doc.CurrentUnit
        Select Case unit
            Case EPcbUnit.epcbUnitMils
                window_scale = window_scale * 5
            Case EPcbUnit.epcbUnitInch
                window_scale = window_scale * 5
            Case EPcbUnit.epcbUnitMM
                window_scale = window_scale * 200
            Case EPcbUnit.epcbUnitUM
                window_scale = window_scale * 200000
        End Select
        window_scale = window_scale * screen_w
        offset = pick_d * window_scale
        For i = 0 To 4
            ptary(2, i) = 0
        Next i
        For i = 0 To 5
            offset = offset * 0.95
            ptary(0, 0) = x + offset
            ptary(1, 0) = y
            ptary(0, 1) = x
            ptary(1, 1) = y + offset
            ptary(0, 2) = x - offset
            ptary(1, 2) = y
            ptary(0, 3) = x
            ptary(1, 3) = y - offset
            ptary(0, 4) = x + offset
            ptary(1, 4) = y
            doc.ActiveView.MotionGfxPutPointsArray(ptary, EPcbMotionGfxPointType.epcbMotionGfxPointStatic, tagmotion0, 0, this_color, EPcbUnit.epcbUnitCurrent)
        Next i
        doc.ActiveView.MotionGfxDrawAnyUndrawn()
    End Sub
    ''' <summary>
    ''' Uses tagMotion, so these graphics are removed by ClearMotionGraphics and not by
    ''' ClearMotionGraphics0.
    ''' </summary>
    Public Sub draw_motiongraphics_ptary(ptary As Object, color As MGCPCB.Color)
        doc.ActiveView.MotionGfxPutPointsArray(ptary, EPcbMotionGfxPointType.epcbMotionGfxPointStatic, tagMotion, 0, color, doc.CurrentUnit)
        doc.ActiveView.MotionGfxDrawAnyUndrawn()
    End Sub
    ''' <summary>
    ''' The Static generator is created once and reused, so rapid calls are not reseeded; Next
    ''' excludes Max.
    ''' </summary>
    Public Function GetRandom(ByVal Min As Integer, ByVal Max As Integer) As Integer
        Static Generator As System.Random = New System.Random()
        Return Generator.Next(Min, Max)
    End Function
    Public Function get_random_color() As MGCPCB.Color
        Dim r As Short
        Dim g As Short
        Dim b As Short
        ' With Max 255 excluded, each channel falls between 0 and 254.
        r = GetRandom(0, 255)
        g = GetRandom(0, 255)
        b = GetRandom(0, 255)
        get_random_color = app.Utility.NewColor(r, g, b)
    End Function
    Public Sub ClearMotionGraphics0()
        If doc IsNot Nothing Then
            doc.ActiveView.MotionGfxDeleteByTag(tagmotion0)
        End If
    End Sub
    Public Sub ClearMotionGraphics()
        If doc IsNot Nothing Then
            doc.ActiveView.MotionGfxDeleteByTag(tagMotion)
        End If
    End Sub
End Module
