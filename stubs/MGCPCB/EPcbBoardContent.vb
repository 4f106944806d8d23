' Stand-in for the CAD program's EPcbBoardContent enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbBoardContent
        epcbBoardContentAll = 0
    End Enum
End Namespace
