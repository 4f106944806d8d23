' Stand-in for the CAD program's EPcbFromToType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbFromToType
        epcbFromToAll = 0
        epcbFromToUnconnected = 1
    End Enum
End Namespace
