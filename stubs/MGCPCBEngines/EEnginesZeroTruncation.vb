' Stand-in for the CAD program's output engines' EEnginesZeroTruncation enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCBEngines
    Public Enum EEnginesZeroTruncation
        eengZeroTruncationTrailing = 0
    End Enum
End Namespace
