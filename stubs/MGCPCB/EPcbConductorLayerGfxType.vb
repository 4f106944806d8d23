' Stand-in for the CAD program's EPcbConductorLayerGfxType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbConductorLayerGfxType
        epcbGfxBoardOutline = 0
        epcbGfxConductiveShape = 1
        epcbGfxPlaneObstruct = 2
        epcbGfxPlaneShape = 3
        epcbGfxRouteBorder = 4
        epcbGfxRuleArea = 5
        epcbGfxTeardrop = 6
        epcbGfxTrace = 7
        epcbGfxTraceKeepOut = 8
        epcbGfxTraceViaKeepOut = 9
    End Enum
End Namespace
