' Stand-in for the CAD program's Hole object: one drill of a mounting hole, with its diameter and the
' outlines it has on the layers.
Namespace MGCPCB
    Public Class Hole
        Inherits PadstackObject
        Public Property Name As String
        Public Property Plated As Boolean = True
        Public Property ShapeType As EPcbShapeType = EPcbShapeType.epcbShapeRound
        Public Property DiameterValue As Double
        ' What a test places: a slot's path, with its line width.
        Public ReadOnly GeometryList As New List(Of Geometry)
        Public ReadOnly Property Geometries As Geometries
            Get
                Return New Geometries(GeometryList)
            End Get
        End Property

        Default Public ReadOnly Property Diameter(ByVal unit As EPcbUnit) As Double
            Get
                Return DiameterValue
            End Get
        End Property
    End Class
End Namespace
