' Stand-in for the CAD program's EPcbGraphicsItemState enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbGraphicsItemState
        epcbGraphicsItemStateOffEnabled = 0
        epcbGraphicsItemStateOnEnabled = 1
    End Enum
End Namespace
