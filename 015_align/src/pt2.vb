''' <summary>
''' Mutable x/y point; project_vector returns its results as this type.
''' </summary>
Public Class pt2
    Public Property x As Double
    Public Property y As Double
End Class
