' Stand-in for the CAD program's DifferentialPairs object (the parts only declare it).
Namespace MGCPCB
    Public Class DifferentialPairs
    End Class
End Namespace
