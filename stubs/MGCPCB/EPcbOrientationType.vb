' Stand-in for the CAD program's EPcbOrientationType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbOrientationType
        epcbOrientationHorizontal = 0
        epcbOrientationVertical = 1
    End Enum
End Namespace
