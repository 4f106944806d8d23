' Stand-in for the CAD program's EPcbHatchType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbHatchType
        epcbHatchDefault = 0
    End Enum
End Namespace
