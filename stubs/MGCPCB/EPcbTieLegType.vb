' Stand-in for the CAD program's EPcbTieLegType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbTieLegType
        epcbTieLegDefault = 0
        epcbTieLegBuried = 1
    End Enum
End Namespace
