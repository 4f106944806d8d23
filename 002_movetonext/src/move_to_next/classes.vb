' Plain geometry containers for points, arcs, segments, square boxes and result records. The two
' segment classes store a start point, an end point, a direction vector and its length. set_vector
' derives the vector from the endpoints, and set_x2y2 rebuilds the end point as start plus vector.
' set_vector must therefore run before any method that reads vect, which is Nothing until then. In
' line2 the quarter-turn rotations rewrite the end point at once, while in line they only change
' the vector until set_x2y2 or move is called.
Namespace move_to_next
Public Class Point2D
    Public Property x As Double
    Public Property y As Double
End Class

Public Class arc
    Public Property cx As Double
    Public Property cy As Double
    Public Property r As Double
    Public Property x1 As Double
    Public Property y1 As Double
    Public Property x2 As Double
    Public Property y2 As Double

End Class

Public Class line2
    Public Property x1 As Double
    Public Property y1 As Double
    Public Property x2 As Double
    Public Property y2 As Double
    Public Sub New(x1 As Double, y1 As Double, x2 As Double, y2 As Double)
        Me.x1 = x1
        Me.y1 = y1
        Me.x2 = x2
        Me.y2 = y2
    End Sub
    Public Property vect As vector2
    Public Property length As Double
    Public Sub set_vector()
        Dim vect As New vector2
        vect.x = x2 - x1
        vect.y = y2 - y1
        Me.vect = vect
        ' Length is the Euclidean norm of the vector; endpoints (1,1) and (4,5) give vect (3,4)
        ' and length 5.
        length = math.sqrt(math.pow(vect.x, 2) + math.pow(vect.y, 2))
    End Sub
    Public Sub set_x2y2()
        x2 = x1 + vect.x
        y2 = y1 + vect.y
    End Sub
    ''' <summary>
    ''' Scales the vector and its length together but leaves x2,y2 unchanged until set_x2y2 runs; a
    ''' negative s also reverses the direction.
    ''' </summary>
    Public Sub scale_vector(s As Double)
        vect.x = vect.x * s
        vect.y = vect.y * s
        length = math.sqrt(math.pow(vect.x, 2) + math.pow(vect.y, 2))
    End Sub
    ''' <summary>
    ''' Quarter turn with y pointing up: (1,0) becomes (0,1), the length is kept, and the end point
    ''' is moved to match.
    ''' </summary>
    Public Sub rotate_vector_90()
        Dim temp = vect.x
        vect.x = -vect.y
        vect.y = temp
        set_x2y2()
    End Sub
    Public Sub rotate_vector_180()
        vect.x = -vect.x
        vect.y = -vect.y
        set_x2y2()
    End Sub
    ''' <summary>
    ''' Opposite quarter turn: (1,0) becomes (0,-1).
    ''' </summary>
    Public Sub rotate_vector_270()
        Dim temp = vect.x
        vect.x = vect.y
        vect.y = -temp
        set_x2y2()
    End Sub
    ''' <summary>
    ''' Translates the whole segment: the start goes to (x,y) and the end follows by the stored
    ''' vector, so direction and length are kept.
    ''' </summary>
    Public Sub move(x, y)
        Me.x1 = x
        Me.y1 = y
        set_x2y2()
    End Sub
    Public Sub print_coordinates()

    End Sub
    ''' <summary>
    ''' Passes the end point as an offset from the start to get_rotated_coordinate with angle a,
    ''' adds the start back, then re-derives vect and length from the new endpoints.
    ''' </summary>
    Public Sub rotate_vector(a As Double)
        Dim x2_ = x2 - x1
        Dim y2_ = y2 - y1
        Dim data = get_rotated_coordinate(x2_, y2_, a)
        x2_ = data(0) + x1
        y2_ = data(1) + y1
        Me.x2 = x2_ : Me.y2 = y2_
        set_vector()
    End Sub
End Class

Public Class vector2
    Public Property x As Double
    Public Property y As Double
End Class

Public Class rect
    Public Property x1 As Double
    Public Property y1 As Double
    Public Property x2 As Double
    Public Property y2 As Double
    Public Property cx As Double
    Public Property cy As Double
    Public Property d As Double
    Public Property id As Integer
    Public Property x0 As Double
    Public Property y0 As Double
    ''' <summary>
    ''' Builds a square of half-width d around (cx,cy); cx=5 and d=2 give x1=3 and x2=7.
    ''' </summary>
    Public Sub update_rect()
        x1 = cx - d
        y1 = cy - d
        x2 = cx + d
        y2 = cy + d
    End Sub
End Class
Public Class line_intersection
    Public pt As Point2D
    Public status As String
End Class

Public Class line
    Public Property x1 As Double
    Public Property y1 As Double
    Public Property x2 As Double
    Public Property y2 As Double
    Public Sub New(x1 As Double, y1 As Double, x2 As Double, y2 As Double)
        Me.x1 = x1
        Me.y1 = y1
        Me.x2 = x2
        Me.y2 = y2
    End Sub
    Public Property vect As vector2
    Public Property length As Double
    Public Sub set_vector()
        Dim vect As New vector2
        vect.x = x2 - x1
        vect.y = y2 - y1
        Me.vect = vect
        length = math.sqrt(math.pow(vect.x, 2) + math.pow(vect.y, 2))
    End Sub
    Public Sub set_x2y2()
        x2 = x1 + vect.x
        y2 = y1 + vect.y
    End Sub
    ''' <summary>
    ''' Unlike line2, length is not recomputed here and keeps its value from the last set_vector.
    ''' </summary>
    Public Sub scale_vector(s As Double)
        vect.x = vect.x * s
        vect.y = vect.y * s
    End Sub
    ''' <summary>
    ''' Only vect changes here; the end point moves only after set_x2y2 or move.
    ''' </summary>
    Public Sub rotate_vector_90()
        Dim temp = vect.x
        vect.x = -vect.y
        vect.y = temp
    End Sub
    Public Sub rotate_vector_180()
        vect.x = -vect.x
        vect.y = -vect.y
    End Sub
    Public Sub rotate_vector_270()
        Dim temp = vect.x
        vect.x = vect.y
        vect.y = -temp
    End Sub
    Public Sub move(x, y)
        Me.x1 = x
        Me.y1 = y
        set_x2y2()
    End Sub
    Public Sub print_coordinates()

    End Sub
End Class

Public Class pt_dist
    Public Property d As Double
    Public Property pt As Point2D
End Class
End Namespace
