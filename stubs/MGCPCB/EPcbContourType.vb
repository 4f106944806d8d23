' Stand-in for the CAD program's EPcbContourType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbContourType
        epcbContourBoard = 0
    End Enum
End Namespace
