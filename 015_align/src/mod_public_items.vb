''' <summary>
''' Shared 2D geometry helpers plus graphics calls on the connected document. get_angle gives the
''' direction from the first point to the second in degrees from -180 to 180 via Atan2;
''' get_angle_old gives 0 to 360 by quadrant, and for coincident points shows a message box and
''' returns 0. get_rotated_coordinate turns a point counterclockwise about the origin,
''' project_vector returns (0,0) for a zero-length vec2, and is_v2_angle_greater_than_v1_angle is
''' true only when v2 lies strictly within a half turn counterclockwise of v1. The motion-graphics
''' helpers need the module doc and share the tagmotion tag.
''' </summary>
Public Module mod_public_items

    Public tagmotion As Integer

    Public Function get_angle(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Dim vx, vy, A, v As Double
        A = 3.1415926535897931
        vx = (x2 - x1)
        vy = (y2 - y1)
        v = System.Math.Atan2(vy, vx)
        v = v * (180 / A)
        get_angle = v
    End Function

    Public Function get_angle_old(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double

        Dim vx As Double = x2 - x1
        Dim vy As Double = y2 - y1
        Dim x As Double
        If vx = 0 And vy > 0 Then
            x = 90
            Return x
        End If
        If vx = 0 And vy < 0 Then
            x = 270
            Return x
        End If
        If vx > 0 And vy = 0 Then
            x = 0
            Return x
        End If
        If vx < 0 And vy = 0 Then
            x = 180
            Return x
        End If


        Dim quadrant As Integer = 0
        If vx > 0 And vy > 0 Then
            quadrant = 1
        ElseIf vx < 0 And vy > 0 Then
            quadrant = 2
        ElseIf vx < 0 And vy < 0 Then
            quadrant = 3
        ElseIf vx > 0 And vy < 0 Then
            quadrant = 4
        End If

        If quadrant = 0 Then
            MsgBox("something is wrong")
        End If
        Select Case quadrant
            Case 1
                x = Math.Atan((y2 - y1) / (x2 - x1)) * (180 / Math.PI)
            Case 2
                x = 180 - Math.Atan((y2 - y1) / (x1 - x2)) * (180 / Math.PI)
            Case 3
                x = 180 + Math.Atan((y1 - y2) / (x1 - x2)) * (180 / Math.PI)
            Case 4
                x = 360 - Math.Atan((y1 - y2) / (x2 - x1)) * (180 / Math.PI)
        End Select
        Return x
    End Function

    Public Function get_rotated_coordinate(ByVal x As Double, ByVal y As Double, ByVal r As Double) As Double()

        'r +-90/180/270
        Dim z(1) As Double

        If r = 0 Then
            z = New Double(1) {}
            z(0) = x
            z(1) = y
            Return z
        End If

        Dim r_degree As Double = r * Math.PI / 180
        Dim newX As Double = x * Math.Cos(r_degree) - y * Math.Sin(r_degree)
        Dim newY As Double = x * Math.Sin(r_degree) + y * Math.Cos(r_degree)

        z = New Double(1) {}
        z(0) = newX
        z(1) = newY
        Return z

    End Function

    Public Function is_v2_angle_greater_than_v1_angle(ByVal v1 As vector2, ByVal v2 As vector2) As Boolean
        Dim det As Double = v1.x * v2.y - v1.y * v2.x
        Dim dot As Double = v1.x * v2.x + v1.y * v2.y
        Dim ang As Double = Math.Atan2(det, dot)

        If ang > 0 And ang < Math.PI Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function convert_to_radians(ByVal a As Double) As Double
        Dim r As Double
        Dim PI As Double = 3.1415926535897931
        Dim degree As Double = a

        r = degree * PI / 180
        Return r
    End Function

    Public Function get_distance_between_points(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Dim d As Double

        d = (x2 - x1) ^ 2 + (y2 - y1) ^ 2
        d = d ^ 0.5

        Return d
    End Function

    Public Function project_vector(ByVal vec1 As vector2, ByVal vec2 As vector2) As pt2
        'PROJECTION OF VEC1 ONTO VEC2
        '(VEC1 DOT VEC2 / VEC2 DOT VEC2) * VEC2
        Dim Vector_Dot_Product_1 As Double
        Dim Vector_Dot_Product_2 As Double
        Dim Vector_constant_multiplier As Double
        Dim vector_product As Double
        Dim x As Double
        Dim y As Double
        Dim r As pt2

        Vector_Dot_Product_1 = vector_dot_product(vec2, vec2)
        If Vector_Dot_Product_1 > 0 Then
            Vector_Dot_Product_2 = vector_dot_product(vec1, vec2)
            Vector_constant_multiplier = Vector_Dot_Product_2 / Vector_Dot_Product_1
            x = vec2.x * Vector_constant_multiplier
            y = vec2.y * Vector_constant_multiplier
            r = New pt2
            r.x = x : r.y = y
            Return r
        Else
            r = New pt2
            r.x = 0 : r.y = 0
            Return r
        End If
    End Function

    Public Function vector_dot_product(ByVal vec1 As vector2, ByVal vec2 As vector2) As Double
        Dim product As Double
        product = (vec1.x * vec2.x) + (vec1.y * vec2.y)
        Return product
    End Function

    Public Sub draw_motiongraphics_line(ByVal l1 As line2)

        Dim vPoints As Object = New Object(2, 1) {}
        Dim evtPoints As Object = New Object(2, 1) {}
        vPoints(0, 0) = l1.x1
        vPoints(1, 0) = l1.y1
        vPoints(2, 0) = 0
        vPoints(0, 1) = l1.x2
        vPoints(1, 1) = l1.y2
        vPoints(2, 1) = 0

        doc.ActiveView.MotionGfxPutPointsArray(vPoints, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointStatic, tagmotion, 0.0, Nothing, doc.CurrentUnit)

    End Sub

    Public Sub ClearMotionGraphics()
        doc.ActiveView.MotionGfxDeleteByTag(tagmotion)
    End Sub

    Public Sub clear_user_layer(ByVal userlayername As String, ByVal doc As MGCPCB.Document)
        Dim ugfx As MGCPCB.UserLayerGfxs = doc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectAll, userlayername, True)
        Dim utexts As MGCPCB.UserLayerTexts = doc.UserLayerTexts(MGCPCB.EPcbSelectionType.epcbSelectAll, userlayername, True)

        doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeDRC)
        ugfx.Delete() : utexts.Delete()
        doc.TransactionEnd(True)
    End Sub

End Module
