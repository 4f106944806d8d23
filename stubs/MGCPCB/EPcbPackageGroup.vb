' Stand-in for the CAD program's EPcbPackageGroup enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbPackageGroup
        epcbPackageGroupAll = 0
    End Enum
End Namespace
