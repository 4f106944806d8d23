' Stand-in for the CAD program's PhysicalNet object.
Namespace MGCPCB
    Public Class PhysicalNet
    End Class
End Namespace
