' Stand-in for the CAD program's IMGCPCBTraceSegment interface: the coordinates the parts read through it.
Namespace MGCPCB
    Public Interface IMGCPCBTraceSegment
        ReadOnly Property Point1X(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
        ReadOnly Property Point1Y(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
        ReadOnly Property Point2X(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
        ReadOnly Property Point2Y(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
    End Interface
End Namespace
