' Stand-in for the CAD program's EPcbHorizontalJustification enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbHorizontalJustification
        epcbJustifyLeft = 0
        epcbJustifyHCenter = 1
        epcbJustifyRight = 2
    End Enum
End Namespace
