' Stand-in for the CAD program's IMGCPCBView interface.
Namespace MGCPCB
    Public Interface IMGCPCBView
        Sub SetExtentsEx(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, Optional ByVal redraw As Boolean = True, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent)
    End Interface
End Namespace
