' Stand-in for the CAD program's EPcbPadstackObjectType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbPadstackObjectType
        epcbPadstackObjectAll = 0
        epcbPadstackObjectVia = 1
    End Enum
End Namespace
