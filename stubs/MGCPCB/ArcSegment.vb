' Stand-in for the CAD program's ArcSegment object.
Namespace MGCPCB
    Public Class ArcSegment
    End Class
End Namespace
