' Stand-in for the CAD program's EPcbFabricationPadType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbFabricationPadType
        epcbFabPadSoldermask = 0
        epcbFabPadSolderpaste = 1
    End Enum
End Namespace
