' Stand-in for the CAD program's IMGCPCBPart interface: the coordinates the parts read through it.
Namespace MGCPCB
    Public Interface IMGCPCBPart
        ReadOnly Property Height(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
    End Interface
End Namespace
