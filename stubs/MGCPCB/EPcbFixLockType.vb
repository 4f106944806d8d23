' Stand-in for the CAD program's EPcbFixLockType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbFixLockType
        epcbFixLockNone = 0
    End Enum
End Namespace
