' Stand-in for the CAD program's IMGCPCBVia interface: the coordinates the parts read through it.
Namespace MGCPCB
    Public Interface IMGCPCBVia
        ReadOnly Property PositionX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
        ReadOnly Property PositionY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
    End Interface
End Namespace
