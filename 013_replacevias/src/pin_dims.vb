''' <summary>
''' Groups four double values, p, p1, p2 and p3, with no behavior.
''' </summary>
Public Class pin_dims
    Public Property p As Double
    Public Property p1 As Double
    Public Property p2 As Double
    Public Property p3 As Double

End Class
