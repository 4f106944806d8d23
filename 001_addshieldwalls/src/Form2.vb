''' <summary>
''' Holds plain coordinates for points, arcs and lines; a Line can also carry a direction vector in
''' Vect, which set_vector derives from the endpoints, scale_vector or a quarter-turn rotation
''' reshapes, and set_x2y2 or MoveStart writes back to the end point.
''' </summary>
Public Class Point3D
    Property X As Double
    Property Y As Double
    Property Z As Double
End Class

Public Class Point2D
    Property X As Double
    Property Y As Double
End Class

Public Class Arc
    Property CenterX As Double
    Property CenterY As Double
    Property Radius As Double
    Property X1 As Double
    Property Y1 As Double
    Property X2 As Double
    Property Y2 As Double
End Class

Public Class Line
    Property X1 As Double
    Property Y1 As Double
    Property X2 As Double
    Property Y2 As Double
    Property Vect As vector2
    Property length As Double
    ''' <summary>
    ''' Must run before any vector method, since the constructor leaves Vect Nothing; (0,0)-(3,4)
    ''' gives Vect (3,4) and length 5.
    ''' </summary>
    Sub set_vector()
        Dim v As New vector2
        v.X = X2 - X1
        v.Y = Y2 - Y1
        Vect = v
        length = Math.Sqrt(Math.Pow(v.X, 2) + Math.Pow(v.Y, 2))
    End Sub
    Sub set_x2y2()
        X2 = X1 + Vect.X
        Y2 = Y1 + Vect.Y
    End Sub
    ''' <summary>
    ''' length is not updated here; calling set_vector after set_x2y2 refreshes it.
    ''' </summary>
    Sub scale_vector(s As Double)
        Vect.X *= s
        Vect.Y *= s
    End Sub
    ''' <summary>
    ''' (1,0) becomes (0,1), a counter-clockwise turn with Y up.
    ''' </summary>
    Sub rotate_vector_90()
        Dim temp_x As Double
        temp_x = Vect.X
        Vect.X = -Vect.Y
        Vect.Y = temp_x
    End Sub
    Sub rotate_vector_180()
        Vect.X = -Vect.X
        Vect.Y = -Vect.Y
    End Sub
    Sub rotate_vector_270()
        Dim temp_x As Double
        temp_x = Vect.X
        Vect.X = Vect.Y
        Vect.Y = -temp_x
    End Sub
    ''' <summary>
    ''' Keeps Vect, so the line moves without changing direction or size.
    ''' </summary>
    Sub MoveStart(x, y)
        X1 = x
        Y1 = y
        set_x2y2()
    End Sub
    Sub New(x1 As Double, y1 As Double, x2 As Double, y2 As Double)
        With Me
            .X1 = x1
            .Y1 = y1
            .X2 = x2
            .Y2 = y2
        End With
    End Sub
    Sub print_coordinates()
        Debug.Print(vbCrLf)
        Debug.Print("x1: " & X1 & vbTab & "y1: " & Y1)
        Debug.Print("x2: " & X2 & vbTab & "y2: " & Y2)
    End Sub
End Class

Public Class vector2
    Property X() As Double

    Property Y() As Double

End Class

Public Class line_intersection
    Property Pt As Point2D
    Property status As String
End Class
