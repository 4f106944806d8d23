''' <summary>
''' Holds a mutable X/Y point used for midpoints, projections and intersections.
''' </summary>
Public Class Point2D
    Public Property X() As Double
    Public Property Y() As Double
End Class
