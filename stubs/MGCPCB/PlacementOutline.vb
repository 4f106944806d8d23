' Stand-in for the CAD program's PlacementOutline object.
Namespace MGCPCB
    Public Class PlacementOutline
        Inherits DesignObject
    End Class
End Namespace
