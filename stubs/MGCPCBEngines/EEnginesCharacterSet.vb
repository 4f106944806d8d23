' Stand-in for the CAD program's output engines' EEnginesCharacterSet enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCBEngines
    Public Enum EEnginesCharacterSet
        eengCharacterSetASCII = 0
    End Enum
End Namespace
