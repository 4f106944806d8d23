' Stand-in for the CAD program's EPcbGridType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbGridType
        epcbGridComponentPrimary = 0
        epcbGridComponentSecondary = 1
        epcbGridDrawing = 2
    End Enum
End Namespace
