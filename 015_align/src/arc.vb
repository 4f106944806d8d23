''' <summary>
''' Nothing checks that the end points lie at radius r.
''' </summary>
Public Class arc
    Public Property cx As Double
    Public Property cy As Double
    Public Property r As Double
    'p1 = arc start point
    Public Property x1 As Double
    Public Property y1 As Double
    'p2 = arc end point
    Public Property x2 As Double
    Public Property y2 As Double
End Class
