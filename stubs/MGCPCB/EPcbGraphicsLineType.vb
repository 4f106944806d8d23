' Stand-in for the CAD program's EPcbGraphicsLineType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbGraphicsLineType
        epcbGraphicsLineSolid = 0
    End Enum
End Namespace
