' Stand-in for the CAD program's output engines' EEnginesNCDrillSweepAxis enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCBEngines
    Public Enum EEnginesNCDrillSweepAxis
        eengSweepaxisHorizontal = 0
    End Enum
End Namespace
