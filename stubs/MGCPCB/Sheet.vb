' Stand-in for the CAD program's drawing sheet object (declared by the parts, not yet used).
Namespace MGCPCB
    Public Class Sheet
    End Class
End Namespace
