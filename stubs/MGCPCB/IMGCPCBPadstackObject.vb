' Stand-in for the CAD program's IMGCPCBPadstackObject interface: the position the parts read through it.
Namespace MGCPCB
    Public Interface IMGCPCBPadstackObject
        ReadOnly Property PositionX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
        ReadOnly Property PositionY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
    End Interface
End Namespace
