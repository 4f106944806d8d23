' Stand-in for the CAD program's EPcbAngleUnit enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbAngleUnit
        epcbAngleUnitDegrees = 0
        epcbAngleUnitRadians = 1
    End Enum
End Namespace
