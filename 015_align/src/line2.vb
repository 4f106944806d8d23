''' <summary>
''' Line segment from (x1,y1) to (x2,y2) that also carries a direction vector vect and its length.
''' set_vector derives both from the endpoints, and the quarter-turn rotations, scale_vector and
''' move work on vect, so set_vector must run before them. The rotations and move recompute x2,y2
''' from vect, while scale_vector changes only vect and length. rotate_vector(a) turns the end point
''' about (x1,y1) by a degrees counterclockwise, so (0,0)-(1,0) turned by 90 ends near (0,1), and
''' then refreshes vect and length.
''' </summary>
Public Class line2
    Public Property x1 As Double
    Public Property y1 As Double
    Public Property x2 As Double
    Public Property y2 As Double
    Public Property vect As vector2
    Public Property length As Double

    Public Sub set_vector()
        'from x1, y1 to x2, y2
        Dim v As New vector2
        v.x = x2 - x1 : v.y = y2 - y1
        vect = v : length = Math.Sqrt((v.x ^ 2) + (v.y ^ 2))
    End Sub

    Public Sub set_x2y2()
        x2 = x1 + vect.x : y2 = y1 + vect.y
    End Sub

    Public Sub scale_vector(ByVal s As Double)
        vect.x = vect.x * s : vect.y = vect.y * s
        length = Math.Sqrt((vect.x ^ 2) + (vect.y ^ 2))
    End Sub

    Public Sub rotate_vector_90()
        Dim tmp As Double
        tmp = vect.x : vect.x = -1 * vect.y
        vect.y = tmp : set_x2y2()
    End Sub

    Public Sub rotate_vector_180()
        vect.x = -1 * vect.x : vect.y = -1 * vect.y
        set_x2y2()
    End Sub

    Public Sub rotate_vector_270()
        Dim tmp As Double
        tmp = vect.x : vect.x = vect.y
        vect.y = -1 * tmp : set_x2y2()
    End Sub

    Public Sub move(ByVal x, ByVal y)
        'move line to x, y
        'no rotation, only movement
        x1 = x : y1 = y : set_x2y2()
    End Sub

    Public Sub New(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        Me.x1 = x1 : Me.x2 = x2 : Me.y1 = y1 : Me.y2 = y2
    End Sub

    Public Sub print_coordinates()
        Debug.Print(vbCrLf)
        Debug.Print("x1: " & x1 & vbTab & "y1: " & y1)
        Debug.Print("x2: " & x2 & vbTab & "y2: " & y2)
    End Sub

    Public Sub rotate_vector(ByVal a As Double)
        Dim vx, vy As Double, v As Double()
        vx = x2 - x1 : vy = y2 - y1
        'x*cos a - y*sin a, x*sin a + y*cos a
        v = get_rotated_coordinate(vx, vy, a)
        vx = v(0) + x1 : vy = v(1) + y1
        x2 = vx : y2 = vy
        set_vector()
    End Sub

End Class
