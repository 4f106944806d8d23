' Stand-in for the CAD program's EPcbObstructType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbObstructType
        epcbObstructAll = 0
        epcbObstructPad = 1
        epcbObstructPanel = 2
        epcbObstructPlane = 3
        epcbObstructPlaneNoConnect = 4
        epcbObstructTestPoint = 5
        epcbObstructTrace = 6
        epcbObstructTraceVia = 7
        epcbObstructTuningPattern = 8
        epcbObstructVia = 9
    End Enum
End Namespace
