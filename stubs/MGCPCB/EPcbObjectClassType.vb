' Stand-in for the CAD program's EPcbObjectClassType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbObjectClassType
        epcbObjectClassConductorLayerText = 0
        epcbObjectClassFabricationLayerGfx = 1
        epcbObjectClassFabricationLayerText = 2
        epcbObjectClassPadstackObject = 3
        epcbObjectClassUserLayerGfx = 4
        epcbObjectClassUserLayerText = 5
        epcbObjectClassConductorLayerGfx = 6
    End Enum
End Namespace
