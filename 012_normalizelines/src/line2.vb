' Holds a segment as two endpoints plus a cached direction Vector and length. calc_vector derives
' Vector and length from the endpoints, and set_x2y2 rebuilds the end point from X1, Y1 and
' Vector. The constructor leaves Vector unset, so calc_vector or rotate_vector must run before
' set_x2y2, scale_vector or the fixed rotations.
Option Explicit On
Imports System.Math
Public Class line2
    
    Public Property X1() As Double
    Public Property Y1() As Double
    Public Property X2() As Double
    Public Property Y2() As Double
    Public Property Vector() As vector2
    Public Property length() As Double
    
    Public Sub calc_vector()
        Dim v As New vector2
        v.X = X2 - X1
        v.Y = Y2 - Y1
        Vector = v
        length = Sqrt(v.X ^ 2 + v.Y ^ 2)
    End Sub
    
    Public Sub set_x2y2()
        X2 = X1 + Vector.X
        Y2 = Y1 + Vector.Y
    End Sub
    
    ''' <summary>
    ''' Only Vector changes here; the endpoints follow only when set_x2y2 is called afterwards.
    ''' </summary>
    Public Sub scale_vector(ByVal s As Double)
        Vector.X = Vector.X * s
        Vector.Y = Vector.Y * s
    End Sub
    
    ''' <summary>
    ''' A quarter turn maps (3,4) to (-4,3), and set_x2y2 then moves the end point to match.
    ''' </summary>
    Public Sub rotate_vector_90()
        'rotate 90
        Dim temp As Double
        temp = Vector.X
        Vector.X = -Vector.Y
        Vector.Y = temp
        set_x2y2()
    End Sub
    
    Public Sub rotate_vector_180()
        Vector.X = -Vector.X
        Vector.Y = -Vector.Y
        set_x2y2()
    End Sub
    
    Public Sub rotate_vector_270()
        Dim temp As Double
        temp = Vector.X
        Vector.X = Vector.Y
        Vector.Y = -temp
        set_x2y2()
    End Sub
    
    Public Sub Move(ByVal x As Object, ByVal y As Object)
        X1 = x
        Y1 = y
        set_x2y2()
    End Sub
    
    Public Sub New(ByVal x1Value As Double, ByVal y1Value As Double, ByVal x2Value As Double, ByVal y2Value As Double)
        Me.X1 = x1Value
        Me.Y1 = y1Value
        Me.X2 = x2Value
        Me.Y2 = y2Value
    End Sub
    
    Public Sub print_coordinates()
        Debug.Print(vbNewLine)
        Debug.Print("x1: " & X1 & vbTab & "y1: " & Y1)
        Debug.Print("x2: " & X2 & vbTab & "y2: " & Y2)
    End Sub
    
    ''' <summary>
    ''' Rotates the end point about (X1,Y1) using the current endpoints rather than Vector, then
    ''' calc_vector brings Vector and length back in step.
    ''' </summary>
    Public Sub rotate_vector(ByVal a As Double)
        Dim vx As Double
        Dim vy As Double
        
        vx = X2 - X1
        vy = Y2 - Y1
        
        
        
        Dim rc() As Double
        rc = get_rotated_coordinate(vx, vy, a)
        
        vx = rc(0) + X1
        vy = rc(1) + Y1
        
        
        X2 = vx
        Y2 = vy
        
        calc_vector()
        
        
        
    End Sub
    
End Class
