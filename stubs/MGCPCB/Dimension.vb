' Stand-in for the CAD program's Dimension object: a dimension drawn on a user layer.
Namespace MGCPCB
    Public Class Dimension
        Inherits DesignObject
        Public Property UserLayerName As String
        ' The measured points, the offset of the dimension line and its direction.
        Public X1, Y1, X2, Y2, Offset As Double
        Public Property Orientation As EPcbOrientationType
        Public Property Scheme As DimensionScheme
    End Class
End Namespace
