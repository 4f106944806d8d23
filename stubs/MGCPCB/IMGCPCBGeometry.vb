' Stand-in for the CAD program's IMGCPCBGeometry interface.
Namespace MGCPCB
    Public Interface IMGCPCBGeometry
        ReadOnly Property LineWidth(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
        Default ReadOnly Property PointsArray(ByVal unit As EPcbUnit) As Object
    End Interface
End Namespace
