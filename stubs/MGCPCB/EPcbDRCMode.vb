' Stand-in for the CAD program's EPcbDRCMode enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbDRCMode
        epcbDRCModeNone = 0
        epcbDRCModeDRC = 1
    End Enum
End Namespace
