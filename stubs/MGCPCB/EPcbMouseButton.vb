' Stand-in for the CAD program's EPcbMouseButton enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbMouseButton
        epcbMouseButtonLeft = 0
        epcbMouseButtonMiddle = 1
        epcbMouseButtonRight = 2
    End Enum
End Namespace
