' Stand-in for the CAD program's output engines' EEnginesNCDrillDataType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCBEngines
    Public Enum EEnginesNCDrillDataType
        eengExcellon = 0
    End Enum
End Namespace
