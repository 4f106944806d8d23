' Stand-in for the CAD program's EPcbVerticalJustification enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbVerticalJustification
        epcbJustifyTop = 0
        epcbJustifyVCenter = 1
        epcbJustifyBottom = 2
    End Enum
End Namespace
