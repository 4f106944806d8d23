' Stand-in for the CAD program's IMGCPCBFromTo interface: the coordinates the parts read through it.
Namespace MGCPCB
    Public Interface IMGCPCBFromTo
        ReadOnly Property FromX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
        ReadOnly Property FromY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
        ReadOnly Property ToX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
        ReadOnly Property ToY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
    End Interface
End Namespace
