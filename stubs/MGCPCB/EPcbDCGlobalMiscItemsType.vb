' Stand-in for the CAD program's EPcbDCGlobalMiscItemsType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbDCGlobalMiscItemsType
        epcbDCColorByNet = 0
    End Enum
End Namespace
