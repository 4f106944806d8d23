' Stand-in for the CAD program's PartGroup object.
Namespace MGCPCB
    Public Class PartGroup
    End Class
End Namespace
