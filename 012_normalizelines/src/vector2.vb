''' <summary>
''' Holds a direction's X and Y components, kept by line2 in Vector.
''' </summary>
Public Class vector2
    
    Public Property X() As Double
    Public Property Y() As Double
    
    
End Class
