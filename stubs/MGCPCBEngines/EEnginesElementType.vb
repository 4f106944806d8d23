' Stand-in for the CAD program's output engines' EEnginesElementType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCBEngines
    Public Enum EEnginesElementType
        eengElementTypeUserElements = 0
    End Enum
End Namespace
