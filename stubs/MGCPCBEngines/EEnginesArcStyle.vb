' Stand-in for the CAD program's output engines' EEnginesArcStyle enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCBEngines
    Public Enum EEnginesArcStyle
        eengArcStyleRadius = 0
    End Enum
End Namespace
