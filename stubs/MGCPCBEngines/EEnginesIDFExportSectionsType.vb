' Stand-in for the CAD program's output engines' EEnginesIDFExportSectionsType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCBEngines
    Public Enum EEnginesIDFExportSectionsType
        eengComponents = 0
        eengDrillHoles = 1
        eengOtherOutline = 2
        eengRouteObstruct = 3
    End Enum
End Namespace
