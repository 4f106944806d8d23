' Stand-in for the CAD program's DifferentialPair object (the parts only declare it).
Namespace MGCPCB
    Public Class DifferentialPair
    End Class
End Namespace
