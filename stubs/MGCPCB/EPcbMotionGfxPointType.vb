' Stand-in for the CAD program's EPcbMotionGfxPointType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbMotionGfxPointType
        epcbMotionGfxPointStatic = 0
        epcbMotionGfxPointMoveXY = 1
        epcbMotionGfxPointNoMove = 2
    End Enum
End Namespace
