' Stand-in for the CAD program's EPcbStatusField enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbStatusField
        epcbStatusFieldPrompt = 0
    End Enum
End Namespace
