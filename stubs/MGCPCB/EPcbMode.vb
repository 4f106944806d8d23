' Stand-in for the CAD program's EPcbMode enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbMode
        epcbModeDrawing = 0
        epcbModeRoute = 1
        epcbModePlace = 2
    End Enum
End Namespace
