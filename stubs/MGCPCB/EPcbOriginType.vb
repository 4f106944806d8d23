' Stand-in for the CAD program's EPcbOriginType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbOriginType
        epcbOriginNC = 0
        epcbOriginPanel = 1
    End Enum
End Namespace
