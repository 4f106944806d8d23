' Stand-in for the CAD program's EPcbFabricationType enumeration (plain sequential values; only the members the parts name).
' Assembly and silkscreen take the numbers a part's own code compares them with (1 and 2).
Namespace MGCPCB
    Public Enum EPcbFabricationType
        epcbFabSolderpaste = 0
        epcbFabAssembly = 1
        epcbFabSilkscreen = 2
        epcbFabAll = 3
        epcbFabSoldermask = 4
        epcbFabGeneratedSilkscreen = 5
        epcbFabPadSoldermask = 6
    End Enum
End Namespace
