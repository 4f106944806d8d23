' Stand-in for the CAD program's drawing sheets collection (declared by the parts, not yet used).
Namespace MGCPCB
    Public Class Sheets
    End Class
End Namespace
