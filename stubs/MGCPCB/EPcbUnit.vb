' Stand-in for the CAD program's EPcbUnit enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbUnit
        epcbUnitCurrent = 0
        epcbUnitMils = 1
        epcbUnitInch = 2
        epcbUnitMM = 3
        epcbUnitUM = 4
    End Enum
End Namespace
