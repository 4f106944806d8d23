' Stand-in for the CAD program's output engines' EEnginesUnit enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCBEngines
    Public Enum EEnginesUnit
        eengUnitCurrent = 0
        eengUnitInch = 1
    End Enum
End Namespace
