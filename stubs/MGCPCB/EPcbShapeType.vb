' Stand-in for the CAD program's EPcbShapeType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbShapeType
        epcbShapeRound = 0
        epcbShapeOblong = 1
    End Enum
End Namespace
