''' <summary>
''' Mutable 2D vector used for line2 directions and dot products.
''' </summary>
Public Class vector2
    Public Property x As Double
    Public Property y As Double
End Class
