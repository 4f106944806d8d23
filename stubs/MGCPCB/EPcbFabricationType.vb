' Stand-in for the CAD program's EPcbFabricationType enumeration (plain sequential values; only the members the parts name).
' Assembly, silkscreen and soldermask take the numbers the parts' own code compares them with (1, 2 and 16).
Namespace MGCPCB
    Public Enum EPcbFabricationType
        epcbFabSolderpaste = 0
        epcbFabAssembly = 1
        epcbFabSilkscreen = 2
        epcbFabAll = 3
        epcbFabSoldermask = 16
        epcbFabGeneratedSilkscreen = 5
        epcbFabPadSoldermask = 6
    End Enum
End Namespace
