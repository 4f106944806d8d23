' Stand-in for the CAD program's EPcbBoardAttachPoint enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbBoardAttachPoint
        epcbBoardAttachPointOrigin = 0
    End Enum
End Namespace
