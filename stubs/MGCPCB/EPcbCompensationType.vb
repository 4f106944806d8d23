' Stand-in for the CAD program's EPcbCompensationType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbCompensationType
        epcbCompensationCenter = 0
    End Enum
End Namespace
