' Stand-in for the CAD program's output engines' EEnginesStepMode enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCBEngines
    Public Enum EEnginesStepMode
        eengStepAbsolute = 0
    End Enum
End Namespace
