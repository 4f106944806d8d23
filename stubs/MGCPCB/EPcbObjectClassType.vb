' Stand-in for the CAD program's EPcbObjectClassType enumeration (plain sequential values; only the members the parts name).
' Padstack objects and fabrication graphics take the numbers the parts' own code compares object classes with (1 and 4).
Namespace MGCPCB
    Public Enum EPcbObjectClassType
        epcbObjectClassConductorLayerText = 0
        epcbObjectClassPadstackObject = 1
        epcbObjectClassFabricationLayerText = 2
        epcbObjectClassUserLayerGfx = 3
        epcbObjectClassFabricationLayerGfx = 4
        epcbObjectClassUserLayerText = 5
        epcbObjectClassConductorLayerGfx = 6
        epcbObjectClassComponent = 7
        epcbObjectClassPlacementOutline = 8
    End Enum
End Namespace
