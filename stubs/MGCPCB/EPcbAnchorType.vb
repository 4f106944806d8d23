' Stand-in for the CAD program's EPcbAnchorType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbAnchorType
        epcbAnchorNone = 0
        epcbAnchorLocked = 1
    End Enum
End Namespace
