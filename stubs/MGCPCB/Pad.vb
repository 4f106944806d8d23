' Stand-in for the CAD program's Pad object: a pin's or via's pad on one layer.
Namespace MGCPCB
    Public Class Pad
        Public Property Layer As Integer
        Public Property ShapeType As EPcbShapeType
        Public ReadOnly GeometryList As New List(Of Geometry)

        Public ReadOnly Property Geometries As Geometries
            Get
                Return New Geometries(GeometryList)
            End Get
        End Property
        Public ReadOnly Property Extrema As Extrema
            Get
                Return GeometryList(0).Extrema
            End Get
        End Property
    End Class
End Namespace
