' Stand-in for the CAD program's EPcbSelectionType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbSelectionType
        epcbSelectAll = 0
        epcbSelectSelected = 1
        epcbSelectUnselected = 2
    End Enum
End Namespace
