''' <summary>
''' Holds four doubles, p and p1 through p3, all defaulting to zero.
''' </summary>
Public Class pin_dims
    'ref point
    Public Property p As Double
    Public Property p1 As Double
    Public Property p2 As Double
    Public Property p3 As Double
End Class
