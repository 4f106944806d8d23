' Stand-in for the CAD program's ArcSegments object.
Namespace MGCPCB
    Public Class ArcSegments
    End Class
End Namespace
