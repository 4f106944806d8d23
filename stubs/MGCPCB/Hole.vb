' Stand-in for the CAD program's Hole object: one drill of a mounting hole, with its diameter and the
' outlines it has on the layers.
Namespace MGCPCB
    Public Class Hole
        Inherits PadstackObject
        Public Property Name As String
        Public Property Plated As Boolean = True
        Public Property ShapeType As EPcbShapeType = EPcbShapeType.epcbShapeRound
        Public Property DiameterValue As Double
        Public ReadOnly Property Geometries As New Geometries()

        Default Public ReadOnly Property Diameter(ByVal unit As EPcbUnit) As Double
            Get
                Return DiameterValue
            End Get
        End Property
    End Class
End Namespace
