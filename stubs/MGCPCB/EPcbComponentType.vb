' Stand-in for the CAD program's EPcbComponentType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbComponentType
        epcbCompAll = 0
        epcbCompGeneral = 1
        epcbCompTestPoint = 2
    End Enum
End Namespace
