' Stand-in for the CAD program's PlaneShape object: a plane outline on a conductor layer.
Namespace MGCPCB
    Public Class PlaneShape
        Inherits ConductorLayerGfx
        Public Property RouteObstructed As Boolean
        Public Property HatchPattern As EPcbHatchType
        Public Property PlaneClass As PlaneClass
        Friend HatchWidthValue, HatchDistanceValue As Double

        Public Sub New()
            Type2 = EPcbConductorLayerGfxType.epcbGfxPlaneShape
        End Sub

        Public ReadOnly Property HatchWidth(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return HatchWidthValue
            End Get
        End Property

        Public ReadOnly Property HatchDistance(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return HatchDistanceValue
            End Get
        End Property
        ' The plane's poured areas and the tie legs that join pins to it.
        Public ReadOnly GeneratedPlaneList As New List(Of GeneratedPlane)
        Public ReadOnly TieLegList As New List(Of TieLeg)
        Public ReadOnly Property GeneratedPlaneOutlines As GeneratedPlanes
            Get
                Return New GeneratedPlanes(GeneratedPlaneList)
            End Get
        End Property
        Public Function TieLegs() As TieLegs
            Return New TieLegs(TieLegList)
        End Function
    End Class
End Namespace
